namespace norleZo.nSafe.Enums
{
	/// <summary>
	/// The way new Microsoft Visual SourceSafe uses to save the file. 
	/// </summary>
	public enum Add
	{
		/// <summary>
		/// Tests the contents of the file to determine its type. 
		/// </summary>
		Auto = 1048576,
		/// <summary>
		/// Uses binary storage to save the new file, rather than text. 
		/// </summary>
		Binary = (1 << 21),
		/// <summary>
		/// Uses text storage to save the new file, rather than binary. 
		/// </summary>
		Text = (1 << 21) | (1 << 20),
		/// <summary>
		/// Does not assume that the source file should be deleted after Add is finished. 
		/// </summary>
		DoNotDelete = (1<<18),
		/// <summary>
		/// Deletes the source file from the working directory after the Add is complete. 
		/// </summary>
		Delete = (1<<19),
	}
}
