using System;

namespace norleZo.nSafe.Enums
{
	/// <summary>
	/// Flags passed to Checkout()
	/// </summary>
	public enum Checkout
	{
		/// <summary>
		/// Recommended for binary files; doesn't replace the local file if it exists and is the same as the file
		/// in SourceSafe even if it's older.
		/// </summary>
		ChecksumComparison = (1 << 9) | (1 << 10),
		/// <summary>
		/// Copies the file from SourceSafe to the local file whether or not the local file exists.
		/// </summary>
		ReplaceLocal = (1 << 11),
		/// <summary>
		/// Doesn't replace the local file if it exists and is the same as the file in SourceSafe.
		/// </summary>
		FullComparison = (1 << 9),
		/// <summary>
		/// Doesn't replace the local file if it exists and is the same age or newer than the file in SourceSafe.
		/// </summary>
		TimeComparison = (1 << 10),
	}
}
