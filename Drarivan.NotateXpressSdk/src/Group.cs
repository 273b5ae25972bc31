using System;
using System.Collections;

namespace Drarivan.NotateXpressSdk
{
	/// <summary>
	/// Creates a Group object containing a collection of GroupElements.
	/// </summary>
	public class Group: IDisposable
	{
		/// <summary>
		///  Private member to store the Group object's NotateId value,
		///	 which is the pointer to the internal NotateXpressSDK object.
		/// </summary>
		internal IntPtr NotateId = IntPtr.Zero;
		/// <summary>
		///  Private member to store the Group object's LayerId value,
		///	 which is the Layer ID which the parent object resides in.
		/// </summary>
		internal int LayerId;
		/// <summary>
		///  Private member to store the Group object's GroupId value.
		/// </summary>
		internal int GroupId;
		/// <summary>
		/// Private value used to temporarily record the Group's UserLong value, 
		/// if the object's NotateId is null.
		/// </summary>
		private int lclUserLong;
		/// <summary>
		/// Private value used to temporarily record the Group's 
		/// Name value, if the object's NotateId is null.
		/// </summary>
		private string lclName = "";
		/// <summary>
		/// Private value used to temporarily record the Group's 
		/// UserString value, if the object's NotateId is null.
		/// </summary>
		private string lclUserString = "";
		/// <summary>
		/// Private value used to temporarily record the 
		/// Group's Yoked attribute value, if the Notate ID is null.
		/// </summary>
		private bool lclYoked;
		/// <summary>
		/// Private value used to iterate through the user data
		/// collection in the group object when the Notate ID is
		/// null.
		/// </summary>
		private int lclUserDataCount;
		/// <summary>
		/// Private Sorted List object used to store, if needed,
		/// the collection of user data attributes when the
		/// Notate ID is null.
		/// </summary>
		private SortedList lclUserData = new SortedList();
		/// <summary>
		/// Private GroupElement Collection object used to store the
		/// collection of GroupElement objects (which are ElementIDs)
		/// within a group.
		/// </summary>
		private GroupElementCollection lclGroupElements;

		/// <summary>
		/// Default Constructor used to create a new Group Object.
		/// </summary>
		public Group()
		{
			lclGroupElements = new GroupElementCollection();
		}

		/// <summary>
		///  (Internal Only) Adds the internal notate ID to the obj.
		/// </summary>
		/// <param name="NXID">Notate ID of an image.</param>
		internal void SetNotateID(IntPtr NXID)
		{
			NotateId = NXID;
			this.GroupElements.SetNotateID(NXID);
		}

		/// <summary>
		///  (Internal Only) Clears the internal notate ID from the
		/// obj.
		/// </summary>
		internal void ClearNotateID()
		{
			NotateId = IntPtr.Zero;
			this.GroupElements.ClearNotateID();
		}

		/// <summary>
		///  (Internal Only) Sets an internal Layer ID to the object.
		/// </summary>
		/// <param name="LID">Layer ID of the layer being set</param>
		internal void SetLayerID(int LID)
		{
			LayerId = LID;
			this.GroupElements.SetLayerID(LID);
		}

		/// <summary>
		///  (Internal Only) Clears the internal layer ID from the 
		///  object.
		/// </summary>
		internal void ClearLayerID()
		{
			LayerId = 0;
			this.GroupElements.ClearLayerID();
		}

		/// <summary>
		///  (Internal Only) Adds an internal Group ID to the object.
		/// </summary>
		/// <param name="GID">The Group ID to set for the object.</param>
		internal void SetGroupID(int GID)
		{
			GroupId = GID;
			this.GroupElements.SetGroupID(GID);
		}

		/// <summary>
		///  (Internal Only) Clears the internal group ID out of the object.
		/// </summary>
		internal void ClearGroupID()
		{
			GroupId = 0;
			this.GroupElements.ClearGroupID();
		}

		/// <summary>
		/// Returns the current collection of GroupElements within the group.  
		/// A GroupElement collection is a collection of object elements.
		/// </summary>
		public GroupElementCollection GroupElements
		{
			get
			{
				return lclGroupElements;
			}
		}

		/// <summary>
		/// Gets or sets the name for the group.
		/// </summary>
		public string Name
		{
			get
			{
				if(NotateId != IntPtr.Zero)
				{
					int returnCode = WorkerImports.WrkrGrpGetName(NotateId, LayerId, GroupId, out lclName);
					if(returnCode != 0)
					{
						ErrorHandler.HandleNotateError(returnCode);
					}
				}
				return lclName;
			}
			set
			{
				lclName = value;
				if(NotateId != IntPtr.Zero)
				{
					int returnCode = WorkerImports.WrkrGrpSetName(NotateId, LayerId, GroupId, value);
					if(returnCode != 0)
					{
						ErrorHandler.HandleNotateError(returnCode);
					}
				}
			}
		}

		/// <summary>
		/// Gets or sets the User Long for the group.
		/// </summary>
		public int UserLong
		{
			get
			{
				if(NotateId != IntPtr.Zero)
				{
					int returnCode = WorkerImports.WrkrGrpGetUserLong(NotateId, LayerId, GroupId, out lclUserLong);
					if(returnCode != 0)
					{
						ErrorHandler.HandleNotateError(returnCode);
					}
				}

				return lclUserLong;
			}
			set
			{
				lclUserLong = value;
				if(NotateId != IntPtr.Zero)
				{
					int returnCode = WorkerImports.WrkrGrpSetUserLong(NotateId, LayerId, GroupId, value);
					if(returnCode != 0)
					{
						ErrorHandler.HandleNotateError(returnCode);
					}
				}
			}
		}

		/// <summary>
		/// Gets or sets the user string for the group.
		/// </summary>
		public string UserString
		{
			get
			{
				if(NotateId != IntPtr.Zero)
				{
					int returnCode = WorkerImports.WrkrGrpGetUserString(NotateId, LayerId, GroupId, out lclUserString);
					if(returnCode != 0)
					{
						ErrorHandler.HandleNotateError(returnCode);
					}
				}

				return lclUserString;
			}
			set
			{
				lclUserString = value;
				if (NotateId !=IntPtr.Zero)
				{
					int returnCode = WorkerImports.WrkrGrpSetUserString(NotateId, LayerId, GroupId, value);
					if(returnCode != 0)
					{
						ErrorHandler.HandleNotateError(returnCode);
					}
				}
			}
		}

		/// <summary>
		/// Gets or sets the yoked state of the group.
		/// </summary>
		/// <value>If true, then the group is yoked. The default is false.</value>
		public bool Yoked
		{
			get
			{
				if(NotateId != IntPtr.Zero)
				{
					int returnCode = WorkerImports.WrkrGrpGetYoked(NotateId, LayerId, GroupId, out lclYoked);
					if(returnCode != 0)
					{
						ErrorHandler.HandleNotateError(returnCode);
					}
				}
				return lclYoked;
			}
			set
			{
				lclYoked = value;
				if(NotateId != IntPtr.Zero)
				{
					int returnCode = WorkerImports.WrkrGrpSetYoked(NotateId, LayerId, GroupId, value);
					if(returnCode != 0)
					{
						ErrorHandler.HandleNotateError(returnCode);
					}
				}
			}
		}

		/// <summary>
		/// Returns the value of an item within the group.
		/// </summary>
		/// <param name="key">The key of the value that you want to find.</param>
		/// <returns>A string value of the found item.</returns>
		public string UserDataFind(string key)
		{
			string returnVal = "";
			if(NotateId != IntPtr.Zero)
			{
				int returnCode = WorkerImports.WrkrGrpUserDataFind(NotateId, LayerId, GroupId, key, out returnVal);
				if(returnCode != 0)
				{
					ErrorHandler.HandleNotateError(returnCode);
				}
			}
			else
			{
				try
				{
					int userDataIndex = this.lclUserData.IndexOfKey(key);
					return (string)this.lclUserData.GetByIndex(userDataIndex);
				}
				catch (ArgumentOutOfRangeException)
				{
					ErrorHandler.HandleNotateError(NotateXpressResult.Error_ItemNotFound);
				}				
			}

			return returnVal;
		}

		/// <summary>
		/// Returns the system (out) key and value of the first item within the group.
		/// </summary>
		/// <param name="key">will be system 'out'.  Key value of the user data item returned.</param>
		/// <returns>The value of the item in a string format.</returns>
		public string UserDataFindFirst(out string key)
		{
			key = "";
			string returnVal = "";
			if(NotateId != IntPtr.Zero)
			{
				int returnCode = WorkerImports.WrkrGrpUserDataFindFirst(NotateId, LayerId, GroupId, out key, out returnVal);
				if(returnCode != 0)
				{
					ErrorHandler.HandleNotateError(returnCode);
				}
			}
			else
			{
				try
				{
					this.lclUserDataCount = 0;
					key = (string)this.lclUserData.GetKey(this.lclUserDataCount);
					return (string)this.lclUserData.GetByIndex(this.lclUserDataCount);
				}
				catch (ArgumentOutOfRangeException)
				{
					ErrorHandler.HandleNotateError(NotateXpressResult.Error_ItemNotFound);
				}
			}
			
			return returnVal;
		}

		/// <summary>
		/// Returns the value of the next item within the group.
		/// </summary>
		/// <param name="key">Receives the key of the next user data item.</param>
		/// <returns>The value of the item in a string format.</returns>
		public string UserDataFindNext(out string key)
		{
			key = "";
			string returnVal = "";
			if(NotateId != IntPtr.Zero)
			{
				int returnCode = WorkerImports.WrkrGrpUserDataFindNext(NotateId, LayerId, GroupId, out key, out returnVal);
				if(returnCode != 0)
				{
					ErrorHandler.HandleNotateError(returnCode);
				}
			}
			else
			{
				try
				{
					this.lclUserDataCount++;
					key = (string)this.lclUserData.GetKey(this.lclUserDataCount);
					return (string)this.lclUserData.GetByIndex(this.lclUserDataCount);
				}
				catch (ArgumentOutOfRangeException)
				{
					ErrorHandler.HandleNotateError(NotateXpressResult.Error_ItemNotFound);
				}				
			}

			return returnVal;
		}

		/// <summary>
		/// Adds a user data entry to the group.
		/// </summary>
		/// <param name="key">The new key to be added to the group.</param>
		/// <param name="newVal">The value for the new item.</param>
		public void UserDataAdd(string key, string newVal)
		{
			if(NotateId != IntPtr.Zero)
			{
				int returnCode = WorkerImports.WrkrGrpUserDataAdd(NotateId, LayerId, GroupId, key, newVal);
				if(returnCode != 0)
				{
					ErrorHandler.HandleNotateError(returnCode);
					return;
				}
			}
			else
			{
				this.lclUserData[key] = newVal;
			}
		}

		/// <summary>
		/// Deletes an existing item in the group user data list, if the 
		/// specified key exists.
		/// </summary>
		/// <param name="key">The key of the user data item to delete.</param>
		public void UserDataDelete(string key)
		{
			if(NotateId != IntPtr.Zero)
			{
				int returnCode = WorkerImports.WrkrGrpUserDataDelete(NotateId, LayerId, GroupId, key);
				if(returnCode != 0)
				{
					ErrorHandler.HandleNotateError(returnCode);
					return;
				}
			}
			else
			{
				this.lclUserData.Remove(key);
			}
		}		

		protected virtual void Dispose(bool disposing){}

		/// <summary>
		/// Employs the dispose pattern to free up
		/// and release managed resources within the
		/// object.
		/// </summary>
		public void Dispose()
		{
			this.Dispose(true);
			GC.SuppressFinalize(this);
		}
	}
}
