using System;

namespace norleZo.nSafe.Enums
{
	/// <summary>
	/// Flags passed to UndoCheckout()
	/// </summary>
	public enum UndoCheckout
	{
		/// <summary>
		/// Does not assume that the source file in the working folder should be deleted after UndoCheckout is finished. 
		/// </summary>
		DoNotDeleteLocal = (1<<18),
		/// <summary>
		/// Deletes the source file in the working folder after UndoCheckout is finished. This deletion occurs whether or not the working folder
		/// was set explicitly or by default when the item was checked out. 
		/// </summary>
		DeleteLocal = (1<<19),
		/// <summary>
		/// Does not replace the local file with SourceSafe's version, even if the user rolls back to a previous version when replacing.
		/// </summary>
		NoReplace = (3<<18),
	}
}
