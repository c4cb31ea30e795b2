using System;

namespace norleZo.nSafe.Exceptions {
	/// <summary>
	/// Thrown when an item could not be checked out.
	/// </summary>
	public class CheckoutException : Exception {
		public CheckoutException(string message) : base(message) {
		}

		public CheckoutException(string message, Exception inner) : base(message, inner) {
		}
	}
}
