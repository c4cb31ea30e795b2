using System;
using System.IO;
using norleZo.nSafe.Exceptions;
using norleZo.nSafe.Enums;

namespace norleZo.nSafe
{
	/// <summary>
	/// Summary description for Item.
	/// </summary>
	public class Item
	{
		protected internal SourceSafeTypeLib.VSSItem vssItem;

		/// <summary> Default initializer for instance </summary>
		public Item()
		{
		}

		/// <summary> Fills the instance </summary>
		/// <param name="value">Value to get a copy of</param>
		internal void Fill(SourceSafeTypeLib.VSSItem value)
		{
			vssItem = value;
		}

		private Checkouts _Checkouts;

		/// <summary>
		/// The Checkouts object contains all users that have checked out the item.
		/// </summary>
		public Checkouts Checkouts
		{
			get
			{
				// Created lazily and kept for the life of this instance.
				if(_Checkouts == null)
				{
					_Checkouts = new Checkouts(this);
				}
				return _Checkouts;
			}
		}

		#region IVSSItem Members

		/// <summary>
		/// Checks if an item can be shared. When you share, branch, or pin a file,
		/// Microsoft Visual SourceSafe examines the first buffer of the file to
		/// determine whether the file is binary. This property returns TRUE if SourceSafe
		/// has determined that the item is binary based on this examination.
		/// </summary>
		public bool Binary
		{
			get
			{
				return vssItem.Binary;
			}
		}

		/// <summary>
		/// Indicates whether the item has been deleted in the Visual SourceSafe database.
		/// </summary>
		public bool Deleted
		{
			get
			{
				return vssItem.Deleted;
			}
		}

		public bool IsCheckedOut
		{
			get
			{
				// Any nonzero status counts, including a checkout held by another user.
				if(this.CheckoutStatus == Enums.CheckoutStatus.NotCheckedOut)
				{
					return false;
				}
				return true;
			}
		}

		CheckoutStatus CheckoutStatus 
		{
			get
			{
				// The raw status maps directly onto CheckoutStatus: 0 not checked out, 1 checked
				// out by someone else, 2 checked out by the current user.
				return (Enums.CheckoutStatus)vssItem.IsCheckedOut;
			}
		}

		public bool IsCheckedOutByMe
		{
			get
			{
				if(this.CheckoutStatus == Enums.CheckoutStatus.CheckedOutByMe)
				{
					return true;
				}
				return false;
			}
		}

		/// <summary>
		/// Gets the name of the Visual SourceSafe item.
		/// </summary>
		public string Name
		{
			get
			{
				return vssItem.Name;
			}
			set
			{
				vssItem.Name = value; 
			}
		}

		/// <summary>
		/// Gets the parent object for the item.
		/// </summary>
		public Item Parent
		{
			get
			{
				// Each read builds a new wrapper, so two reads never return the same object.
				Item item = new Item();
				item.Fill(vssItem.Parent);
				return item;
			}
		}

		/// <summary>
		/// Gets the type of the SourceSafe item.
		/// </summary>
		public ItemType Type
		{
			get
			{
				// Every type other than a project is treated as a file.
				if(vssItem.Type == (int)ItemType.Project)
					return ItemType.Project;

				return ItemType.File;
			}
		}

		/// <summary>
		/// Gets or sets the path of the working folder for this item.
		/// </summary>
		public string WorkingFolder
		{
			get
			{
				return vssItem.LocalSpec;
			}
			set
			{
				vssItem.LocalSpec = value;
			}
		}

		#endregion

		#region IVSSItem Methods

		/// <summary>
		/// Checks out the item. 
		/// </summary>
		/// <param name="comment">Comment associated with the checkout.</param>
		/// <param name="path">The working folder to check the item out to.</param>
		/// <param name="flags">Flags that control the checkout.</param>
		public bool Checkout(string comment, string path, Enums.Checkout flags)
		{
			try
			{
				// An empty path means "use the item's working folder"; only when that is also
				// empty is the user asked for one.
				if(path == "")
				{
					if(this.WorkingFolder == "")
					{
						if(this.AskCheckout(comment, ref path, flags) == false)
						{
							throw new norleZo.nSafe.Exceptions.CheckoutException("Unable to continue.");
						}

						// Setting the folder on the parent and reading it back gives the path as
						// the database stores it. The checkout itself was already done by
						// AskCheckout, so this branch returns without calling Checkout again.
						vssItem.Parent.LocalSpec = path;
						path = vssItem.Parent.LocalSpec;
						return true;
					}
					else
						path = this.WorkingFolder;
				}

				vssItem.Checkout(comment, path, (int)flags);
			}
			catch(Exception ex)
			{
				// Any failure, including a cancelled dialog above, offers the dialog once more. A
				// CheckoutException is thrown only if the user gives no folder or the retried
				// checkout fails again.
				if(AskCheckout(comment, ref path, flags) == false)
				{
					throw new norleZo.nSafe.Exceptions.CheckoutException(ex.Message, ex);
				}
			}
			return true;
		}

		/// <summary>
		/// Shows the checkout dialog and, on a non-empty folder, makes it the parent's working
		/// folder and calls Checkout again. Returns false on an empty folder or when that checkout
		/// throws. The edited comment is not returned to the caller.
		/// </summary>
		private bool AskCheckout(string comment, ref string path, Enums.Checkout flags)
		{
			norleZo.nSafe.Forms.frmCheckout frmCO = new norleZo.nSafe.Forms.frmCheckout();
			frmCO.Text = "Checkout " + vssItem.Name;
			frmCO.txtTo.Text = path;
			frmCO.txtComment.Text = comment;
			frmCO.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen;
			frmCO.ShowDialog();
			path = frmCO.txtTo.Text;
			comment = frmCO.txtComment.Text;
			if(path != "")
			{
				try
				{
					Parent.WorkingFolder = path;
					// This call re-enters Checkout with a non-empty path, so it goes straight to
					// the database checkout.
					this.Checkout(comment, path, flags);
				}
				catch
				{
					return false;
				}
				return true;
			}
			return false;
		}

		/// <summary>
		/// Checks out the item. 
		/// </summary>
		/// <param name="comment">Comment associated with the checkout.</param>
		/// <param name="path">The working folder to check the item out to.</param>
		public bool Checkout(string comment, string path)
		{
			return this.Checkout(comment, path, Enums.Checkout.ChecksumComparison);
		}

		/// <summary>
		/// Checks out the item. 
		/// </summary>
		/// <param name="path">The working folder to check the item out to.</param>
		/// <param name="flags">Flags that control the checkout.</param>
		public bool Checkout(string path, Enums.Checkout flags)
		{
			return this.Checkout("", path, flags);
		}

		public bool Checkout(string comment)
		{
			return this.Checkout(comment, "", Enums.Checkout.ChecksumComparison);
		}

		/// <summary>
		/// Puts the working-copy version of a file back into the Visual SourceSafe database
		/// as a new version.
		/// </summary>
		/// <param name="comment">Comment to be stored along with the checkin, as a way of
		/// documenting what has been changed.</param>
		/// <param name="path">Visual SourceSafe external file to replace with the new
		/// working file. If zero-length, the original file name is used.</param>
		/// <param name="flags">Flags to be used.</param>
		public bool Checkin(string comment, string path, Checkin flags)
		{
			vssItem.Checkin(comment, path, (int)flags);
			return true;
		}

		#endregion

		Items _items;
		/// <summary>
		/// Returns the subitems of a project
		/// </summary>
		public Items Items
		{
			get
			{
				// The list is filled once on first access and then cached, so later changes in the
				// database are not seen. Reading it on a file throws StructureException.
				if( Type == ItemType.Project)
				{
					if(_items == null)
					{
						_items = new Items();
						// False leaves deleted items out of the list.
						_items.Fill( vssItem.get_Items(false) );
					}
				}
				else
				{
					throw new StructureException("A file does not contain sub items.");
				}
				return _items;
			}
		}

		/// <summary>
		/// Places a file under source control. 
		/// </summary>
		/// <param name="name">Name of the external file to add to Visual SourceSafe. If the file can't be found, the method fails</param>
		/// <param name="comment">Comment associated with the version created by the add.</param>
		/// <param name="flags">Parameter that determines the text/binary save status of the Added file.</param>
		public void Add(string name, string comment, Add flags)
		{
			vssItem.Add(name, comment, (int)flags);
		}

		/// <summary>
		/// Places a file under source control. 
		/// </summary>
		/// <param name="name">Name of the external file to add to Visual SourceSafe. If the file can't be found, the method fails</param>
		/// <param name="comment">Comment associated with the version created by the add.</param>
		public void Add(string name, string comment)
		{
			vssItem.Add(name, comment, (int)Enums.Add.Auto);
		}

		/// <summary>
		/// Places a file under source control. 
		/// </summary>
		/// <param name="name">Name of the external file to add to Visual SourceSafe. If the file can't be found, the method fails</param>
		public void Add(string name)
		{
			vssItem.Add(name, "", (int)Enums.Add.Auto);
		}

		/// <summary>
		/// Gets the latest version of the item, asking for the target location in a dialog.
		/// </summary>
		/// <returns>A stream containing the whole file.</returns>
		public Stream GetLatest()
		{
			norleZo.nSafe.Forms.frmGetLatest get = new norleZo.nSafe.Forms.frmGetLatest();
			get.Text = "Get " + this.Name;
			get.txtFile.Text = this.WorkingFolder;
			get.ShowDialog();
			if(get.txtFile.Text != "")
			{
				string output = get.txtFile.Text;
				// Get may rewrite the output path it is given, so the file opened below uses the
				// returned value.
				vssItem.Get(ref output, 0);
				if(get.chkWritable.Checked)
				{
					// Normal clears the read-only attribute left on the fetched copy.
					File.SetAttributes(output, FileAttributes.Normal);
				}
				get.Dispose();
				// A project has no single file to read, so an empty stream stands in for it.
				if(this.Type == Enums.ItemType.Project)
				{
					return new MemoryStream();
				}
				else
				{
					return File.OpenRead(output);
				}
			}
			// Null means the dialog was closed with no target.
			get.Dispose();
			return null;
		}
	}

	/// <summary>
	/// Summary description for Items.
	/// </summary>
	public class Items : System.Collections.ArrayList
	{
		public Items()
		{
		}

		/// <summary>
		/// Casts without checking, so an index out of range throws ArgumentOutOfRangeException.
		/// </summary>
		public Item Item(int index)
		{
			return (Item)base[index];
		}

		internal void Fill(SourceSafeTypeLib.IVSSItems items)
		{
			foreach(SourceSafeTypeLib.VSSItem item in items)
			{
				Item i = new Item();
				i.Fill(item);
				base.Add(i);
			}
		}

	}
}
