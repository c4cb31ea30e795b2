/*
 * Wraps one SourceSafe checkout record as read-only properties that read through to the wrapped
 * object on every access, so nothing is cached.
 */
using System;
using SourceSafeTypeLib;

namespace norleZo.nSafe {
	public class Checkout {
		private VSSCheckout _Checkout;

		public Checkout(VSSCheckout checkout)

		{
			_Checkout = checkout;
		}

		public string Comment {
			get {
				return _Checkout.Comment;
			}
		}

		public DateTime Date {
			get {
				return _Checkout.Date;
			}
		}

		public string WorkingFolder {
			get {
				// The underlying LocalSpec value is exposed unchanged under the name
				// WorkingFolder.
				return _Checkout.LocalSpec;
			}
		}

		public string Machine {
			get {
				return _Checkout.Machine;
			}
		}

		public string Project {
			get {
				return _Checkout.Project;
			}
		}

		public string Username {
			get {
				return _Checkout.Username;
			}
		}

		public int Version {
			get {
				return _Checkout.VersionNumber;
			}
		}
	}
}
