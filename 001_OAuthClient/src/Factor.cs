/*
 * Extends ModularBase with an integer Coefficient starting at 1; the combine methods choose
 * between passing the other operand to base.Q and multiplying Coefficient by base.e's result, and
 * ToString renders the value together with Coefficient through BigNumber.
 */
namespace OAuthClient {
    internal sealed class Factor : ModularBase {
        internal int Coefficient = 1;
        internal Factor() {
        }
        internal Factor(int value)
            : base(value) {
        }
        internal void CombineWith(Factor other) {
            if (Coefficient == other.Coefficient) {
                base.Q(other);
            } else {
                Coefficient *= base.e(other);
            }
        }
        internal void CombineWithBase(ModularBase other) {
            if (Coefficient == 1) {
                base.Q(other);
            } else {
                Coefficient *= base.e(other);
            }
        }
        internal void CombineWithFactor(Factor other) {
            // The branches are the reverse of CombineWith: equal coefficients take the multiply
            // path here.
            if (Coefficient == other.Coefficient) {
                Coefficient *= base.e(other);
            } else {
                base.Q(other);
            }
        }
        public override string ToString() {
            string ret = new BigNumber(this, Coefficient).ToString();
            return ret;
        }
    }
}
