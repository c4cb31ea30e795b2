using System;

namespace norleZo.nSafe.Exceptions {
	/// <summary>
	/// Thrown when an item is used as what it is not, such as a file asked for its sub items.
	/// </summary>
	public class StructureException : Exception {
		public StructureException(string message) : base(message) {
		}
	}
}
