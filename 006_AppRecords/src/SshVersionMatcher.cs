/*
 * Wraps a regular expression pattern and builds its option set from an integer bitmask, then runs
 * matching or replacement over input strings. The static Replace builds a matcher with no flags
 * and collects its matches into a MatchSet. If nothing matched, it returns the input unchanged.
 */
using System.Text.RegularExpressions;


namespace App.Records {
internal sealed class SshVersionMatcher {

        public SshVersionMatcher(string pattern) : this(pattern, 0) {
        }
        private RegexOptions options = RegexOptions.None;
        private string pattern = "";

        public SshVersionMatcher(string pattern, int flags) {
            this.options = RegexOptions.None;
            // Bit 1 selects Singleline and takes precedence: bit 2 is honored only when bit 1 is
            // clear, so flags 3 gives Singleline alone.
            if ((flags & 1) == 1) {
                this.options |= RegexOptions.Singleline;
            }
            else if ((flags & 2) == 2) {
                this.options |= RegexOptions.Multiline;
            }
            // Bit 4 is checked on its own, so flags 6 yields Multiline with IgnoreCase.
            if ((flags & 4) == 4) {
                this.options |= RegexOptions.IgnoreCase;
            }
            // CultureInvariant is added for every flag value, including 0.
            this.options |= RegexOptions.CultureInvariant;
            this.pattern = pattern;
        }

        public bool IsMatch(string input) {
            return Regex.IsMatch(input, pattern, this.options);
        }

        public MatchSet Matches(string input) {
            return new MatchSet(input, Regex.Matches(input, pattern, this.options));
        }

        public static string Replace(string input, string pattern, string replacement) {
            SshVersionMatcher matcher = new SshVersionMatcher(pattern, 0);
            MatchSet matches = matcher.Matches(input);
            if (!matches.HasMatch()) {
                return input;
            }
            return matches.ReplaceAll(replacement);
        }

    }
}
