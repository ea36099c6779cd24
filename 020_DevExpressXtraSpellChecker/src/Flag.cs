/*
 * Abstract flag whose equality follows the subclass ordering: == and Equals treat two flags as
 * equal when CompareTo returns zero.
 */
using System;
namespace DevExpress.XtraSpellChecker {
	public abstract class Flag : IComparable<Flag> {
		public abstract int CompareTo(Flag other);
		protected Flag() {
		}
		public override bool Equals(object obj) {
			return obj is Flag && (Flag)obj == this;
		}
		public override int GetHashCode() {
			return base.GetHashCode();
		}
		public static bool operator ==(Flag flag1, Flag flag2) {
			if(Object.ReferenceEquals(flag1, flag2)) {
				return true;
			}
			// The references already differ here, so one null side means unequal, and CompareTo is
			// never called on null.
			if(Object.ReferenceEquals(flag1, null) || Object.ReferenceEquals(flag2, null)) {
				return false;
			}
			return flag1.CompareTo(flag2) == 0;
		}
		public static bool operator !=(Flag flag1, Flag flag2) {
			return !(flag1 == flag2);
		}
	}
}
