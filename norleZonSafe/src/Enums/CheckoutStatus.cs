namespace norleZo.nSafe.Enums
{
	/// <summary>
	/// The VSSFileStatus object represents the check-out status of a file in Microsoft
	/// Visual SourceSafe. 
	/// </summary>
	public enum CheckoutStatus
	{
		/// <summary>
		/// No one has checked out the file. 
		/// </summary>
		NotCheckedOut = 0,
		/// <summary>
		/// Someone other than the current user has checked out the file. 
		/// </summary>
		CheckedOut = 1,
		/// <summary>
		/// The local user has checked out the file. 
		/// </summary>
		CheckedOutByMe = 2,
	}
}
