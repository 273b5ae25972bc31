namespace Drarivan.NotateXpressSdk
{
	using System;
	using System.Collections;
	using System.Drawing;

	/// <summary>
	/// The Element class is the base class from which
	/// it's child classes (ie RectangleTool) inherit.
	/// These are the attributes that are common across all MarkUp
	/// Element objects.
	/// </summary>
	public class Element
	{
		internal int LayerId=0;
		internal int ElementId=0;
		internal int eGroupId=0;
		
		internal IntPtr NotateId = System.IntPtr.Zero;

		Rectangle lclRect=new Rectangle(0,0,0,0);
		internal ElementCollection lclParent;
		long lclNumberPoints=0;
		long lclUserLong=0;
		bool lclLocked=false;
		bool lclShowHandles=true;
		bool lclSelected=false;
		bool lclSizeable=true;
		bool lclFixed=false;
		DateTime lclDateTime=new DateTime(1968,2,29);
		bool lclVisible=true;
		bool lclMoveable = true;
		string lclUserString="";
		string lclToolTipText="";
		SortedList lclUserData = new SortedList();
		int lclUserDataCount=0;
		long lclZOrder=0;

		/// <summary>
		/// The Element class is the base class from which
		/// it's child classes (ie RectangleTool) inherit.
		/// These are the attributes that are common across all MarkUp
		/// Element objects.
		/// </summary>
		public Element()
		{
		}

		internal void SetParent(ElementCollection parent)
		{
			lclParent=parent;
		}

		internal void SetNotateID(IntPtr NXID)
		{
			NotateId=NXID;
		}

		internal void ClearNotateID()
		{
			NotateId=System.IntPtr.Zero;
		}

		internal void SetLayerID(int LID)
		{
			LayerId=LID;
		}

		internal void ClearLayerID()
		{
			LayerId=0;
		}

		internal void SetElementID(int EID)
		{
			ElementId=EID;
		}

		internal void ClearElementID()
		{
			ElementId=0;
		}
		
		internal ElementCollection Parent
		{
			get{return lclParent;}
		}
		
		/// <summary>
		///Satisfies MyBase->SetSpecificElement.
		/// </summary>
		protected internal virtual void SetSpecificElement(IntPtr internalNotateId)
		{
			// Virtual Method to be overridden by child objects
		}
		/// <summary>
		///Satisfies MyBaseInclPropertiesSplattAttrs->BoundingRectangle->Get and Set.
		/// </summary>
		public Rectangle BoundingRectangle
		{
			get
			{
				if(NotateId!=System.IntPtr.Zero)
				{
					int thisLeft,thisTop,thisRight,thisBottom=0;
					int Result=(WorkerImports.WrkrPrgGetItemRect(NotateId,LayerId,ElementId,out thisLeft,out thisTop,out thisRight,out thisBottom));
					lclRect.Height=thisBottom-thisTop;
					lclRect.Width=thisRight-thisLeft;
					lclRect.Location=new Point(thisLeft,thisTop);
					if(Result!=(int)NotateXpressResult.Success)
					{
						ErrorHandler.HandleNotateError(Result);
					}
				}
				
				return lclRect;
			}
			set
			{
				lclRect=value;
				if(NotateId!=System.IntPtr.Zero)
				{
					int Result=(WorkerImports.WrkrPrgSetItemRect(NotateId,LayerId,ElementId,value.Left,value.Top,value.Right,value.Bottom));
					if(Result!=(int)NotateXpressResult.Success)
					{
						ErrorHandler.HandleNotateError(Result);
					}
				}
			}
		}
		/// <summary>
		///Satisfies MyBaseAttrsSplattWithParent->NumberPoints->Get.
		/// </summary>
		public int NumberPoints
		{
			get
			{
				if(NotateId!=System.IntPtr.Zero)
				{
					int Result=(WorkerImports.WrkrGetObjectAttributeLong(NotateId,LayerId,ElementId,(int)NotateXpressAttribId.NumberPoints,out lclNumberPoints));
					if(Result!=(int)NotateXpressResult.Success)
					{
						ErrorHandler.HandleNotateError(Result);
					}
				}
				return (int)lclNumberPoints;
			}
		}
		/// <summary>
		/// The specific type is considered lclUserLong.
		/// Satisfies MyBaseExclSplattAttrs->UserLong->Get and Set.
		/// </summary>
		public int UserLong
		{
			get
			{
				if(NotateId!=System.IntPtr.Zero)
				{
					int Result=(WorkerImports.WrkrGetObjectAttributeLong(NotateId,LayerId,ElementId,(int)NotateXpressAttribId.UserLong,out lclUserLong));
					if(Result!=(int)NotateXpressResult.Success)
					{
						ErrorHandler.HandleNotateError(Result);
					}
				}
				return (int)lclUserLong;
			}
			set
			{
				lclUserLong=value;
				if(NotateId!=System.IntPtr.Zero)
				{
					int Result=(WorkerImports.WrkrSetObjectAttributeLong(NotateId,LayerId,ElementId,(int)NotateXpressAttribId.UserLong,value));
					if(Result!=(int)NotateXpressResult.Success)
					{
						ErrorHandler.HandleNotateError(Result);
					}
				}
			}
		}
		/// <summary>
		/// The specific type is considered lclUserString.
		/// Satisfies MyBaseExclSplattAttrs->UserString->Get and Set.
		/// </summary>
		public string UserString
		{
			get
			{
				if(NotateId!=System.IntPtr.Zero)
				{
					int Result=(WorkerImports.WrkrGetObjectAttributeString(NotateId,LayerId,ElementId,(int)NotateXpressAttribId.UserString,out lclUserString));
					if(Result!=(int)NotateXpressResult.Success)
					{
						ErrorHandler.HandleNotateError(Result);
					}
				}
				return lclUserString;
			}
			set
			{
				lclUserString=value;
				if(NotateId!=System.IntPtr.Zero)
				{
					int Result=(WorkerImports.WrkrSetObjectAttributeString(NotateId,LayerId,ElementId,(int)NotateXpressAttribId.UserString,value));
					if(Result!=(int)NotateXpressResult.Success)
					{
						ErrorHandler.HandleNotateError(Result);
					}
				}
			}
		}
		/// <summary>
		///The specific type is considered lclLocked.
		///Satisfies MyBaseAttrsSplattWithParent->Locked->Get and Set.
		/// </summary>
		public bool Locked
		{
			get
			{
				if(NotateId!=System.IntPtr.Zero)
				{
					int Result=(WorkerImports.WrkrGetObjectAttributeBool(NotateId,LayerId,ElementId,(int)NotateXpressAttribId.Locked,out lclLocked));
					if(Result!=(int)NotateXpressResult.Success)
					{
						ErrorHandler.HandleNotateError(Result);
					}
				}
				return lclLocked;
			}
			set
			{
				lclLocked=value;
				if(NotateId!=System.IntPtr.Zero)
				{
					int Result=(WorkerImports.WrkrSetObjectAttributeBool(NotateId,LayerId,ElementId,(int)NotateXpressAttribId.Locked,value));
					if(Result!=(int)NotateXpressResult.Success)
					{
						ErrorHandler.HandleNotateError(Result);
					}
				}
			}
		}
		/// <summary>
		///The specific type is considered lclVisible.
		///Satisfies MyBaseAttrsSplattWithParent->Visible->Get and Set.
		/// </summary>
		public bool Visible
		{
			get
			{
				if(NotateId!=System.IntPtr.Zero)
				{
					int Result=(WorkerImports.WrkrGetObjectAttributeBool(NotateId,LayerId,ElementId,(int)NotateXpressAttribId.Visible,out lclVisible));
					if(Result!=(int)NotateXpressResult.Success)
					{
						ErrorHandler.HandleNotateError(Result);
					}
				}
				return lclVisible;
			}
			set
			{
				lclVisible=value;
				if(NotateId!=System.IntPtr.Zero)
				{
					int Result=(WorkerImports.WrkrSetObjectAttributeBool(NotateId,LayerId,ElementId,(int)NotateXpressAttribId.Visible,value));
					if(Result!=(int)NotateXpressResult.Success)
					{
						ErrorHandler.HandleNotateError(Result);
					}
				}
			}
		}
		/// <summary>
		///The specific type is considered lclShowHandles.
		///Satisfies MyBaseAttrsSplattWithParent->ShowHandles->Get and Set.
		/// </summary>
		public bool ShowHandles
		{
			get
			{
				if(NotateId!=System.IntPtr.Zero)
				{
					int Result=(WorkerImports.WrkrGetObjectAttributeBool(NotateId,LayerId,ElementId,(int)NotateXpressAttribId.ShowHandles,out lclShowHandles));
					if(Result!=(int)NotateXpressResult.Success)
					{
						ErrorHandler.HandleNotateError(Result);
					}
				}
				return lclShowHandles;
			}
			set
			{
				lclShowHandles=value;
				if(NotateId!=System.IntPtr.Zero)
				{
					int Result=(WorkerImports.WrkrSetObjectAttributeBool(NotateId,LayerId,ElementId,(int)NotateXpressAttribId.ShowHandles,value));
					if(Result!=(int)NotateXpressResult.Success)
					{
						ErrorHandler.HandleNotateError(Result);
					}
				}
			}
		}
		/// <summary>
		///The specific type is considered lclMoveable.
		///Satisfies MyBaseAttrsSplattWithParent->Moveable->Get and Set.
		/// </summary>
		public bool Moveable
		{
			get
			{
				if(NotateId!=System.IntPtr.Zero)
				{
					int Result=(WorkerImports.WrkrGetObjectAttributeBool(NotateId,LayerId,ElementId,(int)NotateXpressAttribId.Moveable,out lclMoveable));
					if(Result!=(int)NotateXpressResult.Success)
					{
						ErrorHandler.HandleNotateError(Result);
					}
				}
				return lclMoveable;
			}
			set
			{
				lclMoveable=value;
				if(NotateId!=System.IntPtr.Zero)
				{
					int Result=(WorkerImports.WrkrSetObjectAttributeBool(NotateId,LayerId,ElementId,(int)NotateXpressAttribId.Moveable,value));
					if(Result!=(int)NotateXpressResult.Success)
					{
						ErrorHandler.HandleNotateError(Result);
					}
				}
			}
		}
		/// <summary>
		///The specific type is considered lclSelected.
		///Satisfies MyBaseAttrsSplattWithParent->Selected->Get and Set.
		/// </summary>
		public bool Selected
		{
			get
			{
				if(NotateId!=System.IntPtr.Zero)
				{
					int Result=(WorkerImports.WrkrGetObjectAttributeBool(NotateId,LayerId,ElementId,(int)NotateXpressAttribId.Selected,out lclSelected));
					if(Result!=(int)NotateXpressResult.Success)
					{
						ErrorHandler.HandleNotateError(Result);
					}
				}
				return lclSelected;
			}
			set
			{
				lclSelected=value;
				if(NotateId!=System.IntPtr.Zero)
				{
					int Result=(WorkerImports.WrkrSetObjectAttributeBool(NotateId,LayerId,ElementId,(int)NotateXpressAttribId.Selected,value));
					if(Result!=(int)NotateXpressResult.Success)
					{
						ErrorHandler.HandleNotateError(Result);
					}
				}
			}
		}
		/// <summary>
		///The specific type is considered lclSizeable.
		///Satisfies MyBaseAttrsSplattWithParent->Sizeable->Get and Set.
		/// </summary>
		public virtual bool Sizeable
		{
			get
			{
				if(NotateId!=System.IntPtr.Zero)
				{
					int Result=(WorkerImports.WrkrGetObjectAttributeBool(NotateId,LayerId,ElementId,(int)NotateXpressAttribId.Resizeable,out lclSizeable));
					if(Result!=(int)NotateXpressResult.Success)
					{
						ErrorHandler.HandleNotateError(Result);
					}
				}
				return lclSizeable;
			}
			set
			{
				lclSizeable=value;
				if(NotateId!=System.IntPtr.Zero)
				{
					int Result=(WorkerImports.WrkrSetObjectAttributeBool(NotateId,LayerId,ElementId,(int)NotateXpressAttribId.Resizeable,value));
					if(Result!=(int)NotateXpressResult.Success)
					{
						ErrorHandler.HandleNotateError(Result);
					}
				}
			}
		}
		/// <summary>
		///The specific type is considered lclFixed.
		///Satisfies MyBaseAttrsSplattWithParent->Fixed->Get and Set.
		/// </summary>
		public bool Fixed
		{
			get
			{
				if(NotateId!=System.IntPtr.Zero)
				{
					int Result=(WorkerImports.WrkrGetObjectAttributeBool(NotateId,LayerId,ElementId,(int)NotateXpressAttribId.Fixed,out lclFixed));
					if(Result!=(int)NotateXpressResult.Success)
					{
						ErrorHandler.HandleNotateError(Result);
					}
				}
				return lclFixed;
			}
			set
			{
				lclFixed=value;
				if(NotateId!=System.IntPtr.Zero)
				{
					int Result=(WorkerImports.WrkrSetObjectAttributeBool(NotateId,LayerId,ElementId,(int)NotateXpressAttribId.Fixed,value));
					if(Result!=(int)NotateXpressResult.Success)
					{
						ErrorHandler.HandleNotateError(Result);
					}
				}
			}
		}
		/// <summary>
		///The specific type is considered lclDateTime.
		///Satisfies MyBaseAttrsSplattWithParent->CreateTime->Get.
		/// </summary>
		public DateTime CreateTime
		{
			get
			{
				if(NotateId!=System.IntPtr.Zero)
				{
					int Result=(WorkerImports.WrkrGetObjectAttributeVariant(NotateId,LayerId,ElementId,(int)NotateXpressAttribId.CreateTime,out lclDateTime));
					
					if(Result!=(int)NotateXpressResult.Success)
					{
						ErrorHandler.HandleNotateError(Result);
					}
				}
				return lclDateTime;
			}
		}
		/// <summary>
		///The specific type is considered lclToolTipText.
		///Satisfies MyBaseAttrsSplattWithParent->ToolTipText->Get and Set.
		/// </summary>
		public string ToolTipText
		{
			get
			{
				if(NotateId!=System.IntPtr.Zero)
				{
					int Result=(WorkerImports.WrkrGetObjectAttributeString(NotateId,LayerId,ElementId,(int)NotateXpressAttribId.ToolTipText,out lclToolTipText));
					if(Result!=(int)NotateXpressResult.Success)
					{
						ErrorHandler.HandleNotateError(Result);
					}
				}
				return lclToolTipText;
			}
			set
			{
				lclToolTipText=value;
				if(NotateId!=System.IntPtr.Zero)
				{
					int Result=(WorkerImports.WrkrSetObjectAttributeString(NotateId,LayerId,ElementId,(int)NotateXpressAttribId.ToolTipText,value));
					if(Result!=(int)NotateXpressResult.Success)
					{
						ErrorHandler.HandleNotateError(Result);
					}
				}
			}
		}
		
		/// <summary>
		///Satisfies MyBase->IsGroupMember.
		/// </summary>
		public bool IsGroupMember
		{
			get
			{
				bool IsMember=false;
				int lclGID=0;
				if(NotateId!=System.IntPtr.Zero)
				{
					int Result=WorkerImports.WrkrPrgGetItemGroupID(NotateId,LayerId,ElementId,out lclGID);
					if(Result!=(int)NotateXpressResult.Success)
					{
						ErrorHandler.HandleNotateError(Result);
					}
					eGroupId=lclGID;
					if(eGroupId!=0)
					{
						IsMember=true;
					}
				}
				else
				{
					ErrorHandler.HandleNotateError((int)NotateXpressResult.Error_InvalidEngine);
				}
				return IsMember;

			}
		}
		
		/// <summary>
		///Satisfies MyBase->GroupMember.
		/// </summary>
		public Group GroupMember
		{
			get
			{
				int lclGID=0;
				if(NotateId!=System.IntPtr.Zero)
				{
					int Result=WorkerImports.WrkrPrgGetItemGroupID(NotateId,LayerId,ElementId,out lclGID);
					if(Result!=(int)NotateXpressResult.Success)
					{
						ErrorHandler.HandleNotateError(Result);
					}
					
					eGroupId=lclGID;
					int count;
					if(eGroupId!=0)
					{
						for(count=0;count<Parent.Parent.Groups.Count;count++)
						{
							if(Parent.Parent.Groups[count].GroupId==eGroupId)
							{
								return Parent.Parent.Groups[count];
							}
						}
					}
					return null;
				}
				else
				{
					ErrorHandler.HandleNotateError((int)NotateXpressResult.Error_InvalidEngine);
					return null;
				}

			}
		}

		/// <summary>
		/// Moves an element one position closer to the end of the Z-Order.
		/// </summary>
		public void NudgeUp()
		{
			if(NotateId!=System.IntPtr.Zero)
			{
				int Result=WorkerImports.WrkrNudgeUp(NotateId,LayerId,ElementId);
				if(Result!=(int)NotateXpressResult.Success)
				{
					ErrorHandler.HandleNotateError(Result);
				}
			}
			else
			{
				ErrorHandler.HandleNotateError((int)NotateXpressResult.Error_InvalidEngine);
			}
		}
		/// <summary>
		/// Moves an element one position closer to the beginning of the Z-Order.
		/// </summary>
		public void NudgeDown()
		{
			if(NotateId!=System.IntPtr.Zero)
			{
				int Result=WorkerImports.WrkrNudgeDn(NotateId,LayerId,ElementId);
				if(Result!=(int)NotateXpressResult.Success)
				{
					ErrorHandler.HandleNotateError(Result);
				}
			}
			else
			{
				ErrorHandler.HandleNotateError((int)NotateXpressResult.Error_InvalidEngine);
			}
		}
		/// <summary>
		///Satisfies ZOrder as a Notate->Get.
		/// </summary>
		public int ZOrder
		{
			get
			{
				if(NotateId!=System.IntPtr.Zero)
				{
					
					int Result=(WorkerImports.WrkrGetObjectAttributeLong(NotateId,LayerId,ElementId,(int)NotateXpressAttribId.ZOrder,out lclZOrder));
					if(Result!=(int)NotateXpressResult.Success)
					{
						ErrorHandler.HandleNotateError(Result);
					}
				}
				return (int)lclZOrder;
			}
		}

		/// <summary>
		/// Finds the Value of the first item in the UserDataContainer that
		/// corresponds to passed in key
		/// </summary>
		/// <param name="key">the key by which to search</param>
		/// <returns>the Value associated with this key</returns>
		public string UserDataFind(string key)
		{
			string myNewValue="";
			if(NotateId!=System.IntPtr.Zero)
			{
				int Result;
				Result=(WorkerImports.WrkrPrgItemUserDataFind(NotateId,LayerId,ElementId,key,out myNewValue));
				if(Result!=(int)NotateXpressResult.Success)
				{
					ErrorHandler.HandleNotateError(Result);
				}
			}
			else
			{
				try
				{
					int index=lclUserData.IndexOfKey(key);
					return (string)lclUserData.GetByIndex(index);
				}
				catch(System.ArgumentOutOfRangeException)
				{
					ErrorHandler.HandleNotateError(NotateXpressResult.Error_ItemNotFound);
				}
			}
			return myNewValue;
		}
		/// <summary>
		/// Returns the Value of the first item pair in the UserDataContainer
		/// that corresponds to the passed in key value
		/// </summary>
		/// <param name="key">the key by which to search [out]</param>
		/// <returns>the value of the key</returns>
		public string UserDataFindFirst(out string key)
		{
			key=System.String.Empty;
			string myNewValue="";
			if(NotateId!=System.IntPtr.Zero)
			{
				int Result;
				Result=(WorkerImports.WrkrPrgItemUserDataFindFirst(NotateId,LayerId,ElementId,out key,out myNewValue));
				if(Result!=(int)NotateXpressResult.Success)
				{
					ErrorHandler.HandleNotateError(Result);
				}
			}
			else
			{
				try
				{
					lclUserDataCount=0;
					key=(string)lclUserData.GetKey(lclUserDataCount);
					return (string)lclUserData.GetByIndex(lclUserDataCount);
				}
				catch(System.ArgumentOutOfRangeException)
				{
					ErrorHandler.HandleNotateError(NotateXpressResult.Error_ItemNotFound);
				}
			}
			return myNewValue;
		}
		/// <summary>
		/// Returns the Value of the next item pair in the UserDataContainer
		/// that corresponds to the passed in key value
		/// </summary>
		/// <param name="key">the key by which to search [out]</param>
		/// <returns>the value of the key</returns>
		public string UserDataFindNext(out string key)
		{
			key=System.String.Empty;
			string myNewValue="";
			if(NotateId!=System.IntPtr.Zero)
			{
				int Result;
				Result=(WorkerImports.WrkrPrgItemUserDataFindNext(NotateId,LayerId,ElementId,out key,out myNewValue));
				if(Result!=(int)NotateXpressResult.Success)
				{
					ErrorHandler.HandleNotateError(Result);
				}
			}
			else
			{
				try
				{
					lclUserDataCount++;
					key=(string)lclUserData.GetKey(lclUserDataCount);
					return (string)lclUserData.GetByIndex(lclUserDataCount);
				}
				catch(System.ArgumentOutOfRangeException)
				{
					ErrorHandler.HandleNotateError(NotateXpressResult.Error_ItemNotFound);
				}
			}
			return myNewValue;
		}
		/// <summary>
		/// Data value a new item pair in the UserDataContainer
		/// with the specified string key value
		/// </summary>
		/// <param name="key">the key by which to assign</param>
		/// <param name="newVal">the value by which to assign</param>
		public void UserDataAdd(string key, string newVal)
		{
			if(NotateId!=System.IntPtr.Zero)
			{
				int Result;
				Result=(WorkerImports.WrkrPrgItemUserDataAdd(NotateId,LayerId,ElementId,key,newVal));
				if(Result!=(int)NotateXpressResult.Success)
				{
					ErrorHandler.HandleNotateError(Result);
				}
			}
			else
			{
				lclUserData[key]=newVal;
			}
		}
		/// <summary>
		/// Deletes the key/value pair from the UserDataContainer
		/// with the specified string key value
		/// </summary>
		/// <param name="key">the key by which to search</param>
		public void UserDataDelete(string key)
		{
			if(NotateId!=System.IntPtr.Zero)
			{
				int Result;
				Result=(WorkerImports.WrkrPrgItemUserDataDelete(NotateId,LayerId,ElementId,key));
				if(Result!=(int)NotateXpressResult.Success)
				{
					ErrorHandler.HandleNotateError(Result);
				}
			}
			else
			{
				lclUserData.Remove(key);
			}
		}
	}
}
