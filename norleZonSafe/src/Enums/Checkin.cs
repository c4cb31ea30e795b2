using System;

namespace norleZo.nSafe.Enums
{
	/// <summary>
	/// Flags passed to Checkin()
	/// </summary>
	public enum Checkin
	{
		/// <summary>
		/// Does not assume that the source file in the working folder should be deleted after Checkin is finished.
		/// </summary>
		DoNotDeleteLocal = (1<<18),
		/// <summary>
		/// Deletes the source file in the working folder after Checkin is finished. This deletion occurs whether or not the working folder
		/// was set explicitly or by default when the item was checked out. 
		/// </summary>
		DeleteLocal = (1<<19),
	}
}
