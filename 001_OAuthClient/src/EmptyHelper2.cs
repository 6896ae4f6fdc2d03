/*
 * Declares an empty internal class with only a public constructor.
 */
namespace OAuthClient {
    internal class EmptyHelper2 {
        /// <summary>Default constructor</summary>
        public EmptyHelper2() { }
    }
}
