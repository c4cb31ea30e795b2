using System;

namespace norleZo.nSafe.Enums
{
	/// <summary>
	/// The VSSItemType object contains the type of a Microsoft Visual SourceSafe item.
	/// For example, the Type property of the VSSItem object returns a value of the
	/// VSSItemType object. 
	/// </summary>
	public enum ItemType
	{
		/// <summary>
		/// The item is a Visual SourceSafe project. A project usually contains several files.
		/// </summary>
		Project = 0,
		/// <summary>
		/// The item is a Visual SourceSafe file. 
		/// </summary>
		File = 1,
	}
}
