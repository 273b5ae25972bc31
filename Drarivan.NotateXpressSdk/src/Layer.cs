using System;
using System.Collections;

namespace Drarivan.NotateXpressSdk
{
	/// <summary>
	/// Notate XpressSDK Layer object.
	/// </summary>
	/// <remarks>
	/// Everything in the Notate XpressSDK lives in a layer and layers allow object to overlap 
	/// and change their apparent order. Layers also manage the grouping, toolbar default 
	/// attributes, and the ability to have multiple sets of annotations on the same 
	/// document or bitmap.
	/// <para>Note: this is the generic version of the collection.</para>
	/// </remarks>
	/// <include file='Drarivan.NotateXpressSdk.Layer.xml' path='DrarivanComments/member[@name="T:Drarivan.NotateXpressSdk.Layer"]/benchmarkCode/*'/>
	public class Layer:IDisposable
	{
		internal int LayerID; //Id
		
		//state vars for properties
		private bool lclActive=true;
		private bool lclVisible=true;
		private string lclPassword="";
		private string lclDescription="";
		private string lclName="";

		/// <summary>
		/// Create a new Layer
		/// </summary>
		/// <remarks>
		/// It is created in the same Worker as the parent. 
		/// </remarks>
		public Layer()
		{
			lclElements = new ElementCollection();
			lclGroups = new GroupCollection();
			lclToolbar = new Toolbar();
		}

		#region internal methods

		internal void SetParent()
		{
			Elements.SetParent(this);
		}
		
		/// <summary>
		/// This copies the global NotateXpress ID to be used by other classes
		/// </summary>
		internal void SetNotateID(IntPtr NXID)
		{
			NotateId=NXID;
			Elements.SetNotateID(NotateId);
			Groups.SetNotateID(NotateId);
			this.Toolbar.SetNotateID(NotateId);
			SetParent();
		}

		/// <summary>
		/// This clears the global NotateXpress ID to be used by other classes
		/// </summary>
		internal void ClearNotateID()
		{
			NotateId=IntPtr.Zero;
			Elements.ClearNotateID();
			Groups.ClearNotateID();
			this.Toolbar.ClearNotateID();
		}

		/// <summary>
		/// This copies the LayerID to child classes.
		/// </summary>
		/// <param name="LID">LayerID.</param>
		internal void SetLayerID(int LID)
		{
			LayerID=LID;
			Elements.SetLayerID(LayerID);
			Groups.SetLayerID(LayerID);
			this.Toolbar.SetLayerID(LayerID);
		}

		/// <summary>
		/// This clears the LayerID to a default state of 0
		/// </summary>
		internal void ClearLayerID()
		{
			LayerID=0;
			Elements.ClearLayerID();
			Groups.ClearLayerID();
			this.Toolbar.ClearLayerID();
		}
		#endregion

		#region public properties

		private ElementCollection lclElements; //Id
		/// <summary>
		/// Gets the ElementCollection for the Layer.
		/// </summary>
		/// <value>
		/// An ElementCollection.
		/// </value>
		public ElementCollection Elements
		{
			get
			{
				return lclElements;
			}
		}

		private GroupCollection lclGroups; //Id
		/// <summary>
		/// Gets the GroupCollection for the Layer.
		/// </summary>
		/// <value>
		/// A GroupCollection.
		/// </value>
		public GroupCollection Groups
		{
			get
			{
				return lclGroups;
			}
		}

		private Toolbar lclToolbar;
		/// <summary>
		/// Gets or sets the Toolbar for the Layer.
		/// </summary>
		/// <remarks>
		/// Each layer can have its own toolbar or share toolbars with other layers.
		/// </remarks>
		public Toolbar Toolbar
		{	
			get
			{
				return lclToolbar;
			}
			set
			{
				lclToolbar=value;
			}
		}
		
		/// <summary>
		/// Gets or Sets Whether the Layer is Active or not.
		/// </summary>
		/// <remarks>
		/// If a layer is inactive, all selects will be skipped.
		/// <para>You can make layers visible but inactive allowing others to 
		/// see your layers, but not allow them to modify your layers 
		/// unless they have the password. If no password, the layer 
		/// cannot be modified by anyone.</para>
		/// </remarks>
		public bool Active
		{
			get
			{
				if (NotateId!=IntPtr.Zero)
				{
					int XNstat=WorkerImports.WrkrGetLayerAttributeBool(NotateId, LayerID, Constants.LBF_LAYER_ACTIVE, out this.lclActive);
					if ((int)NotateXpressResult.Success!=XNstat)
					{
						ErrorHandler.HandleNotateError(XNstat);
					}
				}
				return this.lclActive;
			}
			set
			{
				lclActive=value;
				if ((NotateId!=IntPtr.Zero))
				{
					int XNstat=WorkerImports.WrkrSetLayerAttributeBool(NotateId, LayerID, Constants.LBF_LAYER_ACTIVE, value);
					if ((int)NotateXpressResult.Success!=XNstat)
					{
						ErrorHandler.HandleNotateError(XNstat);
						return;
					}
				}
			}
		}
		
		/// <summary>
		/// Gets or Sets Whether the Layer is Visible or not.
		/// </summary>
		public bool Visible
		{
			get
			{
				if (NotateId!=IntPtr.Zero)
				{
					int XNstat=WorkerImports.WrkrGetLayerAttributeBool(NotateId, LayerID, Constants.LBF_LAYER_VISIBLE, out this.lclVisible);
					if ((int)NotateXpressResult.Success!=XNstat)
					{
						ErrorHandler.HandleNotateError(XNstat);
					}
				}
				return this.lclVisible;
			}
			set
			{
				this.lclVisible=value;
				if ((NotateId!=IntPtr.Zero))
				{
					int XNstat=WorkerImports.WrkrSetLayerAttributeBool(NotateId, LayerID, Constants.LBF_LAYER_VISIBLE, value);
					if ((int)NotateXpressResult.Success!=XNstat)
					{
						ErrorHandler.HandleNotateError(XNstat);
						return;
					}
				}
			}
		}
		
		/// <summary>
		/// Gets or Sets Password for the Layer.
		/// </summary>
		/// <remarks>
		/// If set, the user will be prompted for the password whenever the 
		/// layer is selected and before the layerselected event is called, so 
		/// you do not need to prompt for password in that event. The layer 
		/// is made active when the password matches the layer password. 
        /// Layers locked in the .NET framework can become active in the 
        /// HTML5 Markup SDK where no password prompting occurs, and 
        /// similarly with the MFC Markup SDK. 
		/// </remarks>
		public string Password
		{
			get
			{
				if (NotateId!=IntPtr.Zero)
				{
					int XNstat=WorkerImports.WrkrGetPassword(NotateId, LayerID, out this.lclPassword);
					if ((int)NotateXpressResult.Success!=XNstat)
					{
						ErrorHandler.HandleNotateError(XNstat);
					}
				}
				return this.lclPassword;
			}
			set
			{
				lclPassword=value;
				if (NotateId!=IntPtr.Zero)
				{
					int XNstat=WorkerImports.WrkrSetPassword(NotateId, LayerID, value);
					if ((int)NotateXpressResult.Success!=XNstat)
					{
						ErrorHandler.HandleNotateError(XNstat);
						return;
					}
				}
			}
		}
		
		/// <summary>
		/// Gets or Sets Description of the Layer.
		/// </summary>
		/// <remarks>
		/// This value is not modified by the layer manager. You can use it 
		/// to set up a description that you can display to end-users.
		/// </remarks>
		public string Description
		{
			get
			{
				if (NotateId!=IntPtr.Zero)
				{
					int XNstat=WorkerImports.WrkrGetLayerAttributeString(NotateId, LayerID, Constants.LBF_LAYER_DESCRIPTION, out lclDescription);
					if ((int)NotateXpressResult.Success!=XNstat)
					{
						ErrorHandler.HandleNotateError(XNstat);
					}
				}
				return lclDescription;
			}
			set
			{
				lclDescription=value;
				if (NotateId!=IntPtr.Zero)
				{
					int XNstat=WorkerImports.WrkrSetLayerAttributeString(NotateId, LayerID, Constants.LBF_LAYER_DESCRIPTION, value);
					if ((int)NotateXpressResult.Success!=XNstat)
					{
						ErrorHandler.HandleNotateError(XNstat);
						return;
					}
				}
			}
		}
		
		/// <summary>
		/// Gets or Sets the "User" name of the Layer.
		/// </summary>
		/// <remarks>
		/// This value is not modified by the layer manager. You can use it 
		/// to set up a name for areas of the document that you can display 
		/// to end-users for selecting active layers, and for your internal usage.
		/// </remarks>
		public string Name
		{
			get
			{
				if (NotateId!=IntPtr.Zero)
				{
					int XNstat=WorkerImports.WrkrGetLayerAttributeString(NotateId,LayerID, Constants.LBF_LAYER_NAME, out lclName);
					if ((int)NotateXpressResult.Success!=XNstat)
					{
						ErrorHandler.HandleNotateError(XNstat);
					}
				}
				return lclName;
			}
			set
			{
				lclName=value;
				if (NotateId!=IntPtr.Zero)
				{
					int XNstat=WorkerImports.WrkrSetLayerAttributeString(NotateId,LayerID, Constants.LBF_LAYER_NAME, value);
					if ((int)NotateXpressResult.Success!=XNstat)
					{
						ErrorHandler.HandleNotateError(XNstat);
						return;
					}
				}
			}
		}
		
		#endregion
		
		#region public methods
		
		/// <summary>
		/// Selects the layer.
		/// </summary>
		/// <remarks>
		/// This selects the layer for marking and clicking. All commands only apply to 
		/// elements in the selected layer. If the password for the layer is set, the 
		/// user will be prompted for the password. If it does not match the layer will 
		/// be made inactive, but the selectlayer event will still be fired. 
		/// <para>Only one layer can be selected at a time.</para>
		/// </remarks>
		public void Select()
		{
			if (NotateId!=IntPtr.Zero)
			{
				int XNstat=WorkerImports.WrkrSelectLayer(NotateId, LayerID);
				if ((int)NotateXpressResult.Success!=XNstat)
				{
					ErrorHandler.HandleNotateError(XNstat);
					return;
				}
			}
			else
			{
				ErrorHandler.HandleNotateError((int)NotateXpressResult.Error_Invalid_Argument);
			}
		}

		/// <summary>
		/// Copies the layer.
		/// </summary>
		/// <remarks>
		/// The structure of the layer is copied to the next free layer in the 
		/// layer table. The new layer becomes the selected layer. Layers that 
		/// are locking mode can not be copied.
		/// </remarks>
		public void Copy()
		{
			if (NotateId!=IntPtr.Zero)
			{
				int XNstat=WorkerImports.WrkrCopyLayer(NotateId, LayerID);
				if ((int)NotateXpressResult.Success!=XNstat)
				{
					ErrorHandler.HandleNotateError(XNstat);
					return;
				}
			}
			else
			{
				ErrorHandler.HandleNotateError((int)NotateXpressResult.Error_Invalid_Argument);
			}
		}

 		/// <summary>
		/// Queries the custom user data stored with this layer.
		/// </summary>
		/// <param name="key">The identifier for the data.</param>
		/// <returns>
		/// The string that was stored with the element.
		/// </returns>
		/// <remarks>
		/// The identifier and data are both strings.
		/// </remarks>
		/// <include file='Drarivan.NotateXpressSdk.Layer.xml' path='DrarivanComments/member[@name="M:Drarivan.NotateXpressSdk.Layer.UserDataFind"]/benchmarkCode/*'/>
		public string UserDataFind(string key)
		{
			
			string value="";
			if (NotateId!=IntPtr.Zero)
			{
				int XNstat=WorkerImports.WrkrLayerUserDataFind(NotateId, LayerID, key, out value);
				if ((int)NotateXpressResult.Success!=XNstat)
				{
					ErrorHandler.HandleNotateError(XNstat);
				}
			}
			else
			{
				try
				{
					int i;
					i=lclUserData.IndexOfKey(key);
					return (string)lclUserData.GetByIndex(i);
				}
				catch(System.ArgumentOutOfRangeException)
				{
					
					ErrorHandler.HandleNotateError((int)NotateXpressResult.Error_ItemNotFound);
					return "";					
				}
			}
			return value;
		}
		
		/// <summary>
		/// Starts the enumeration of local user data.
		/// </summary>
		/// <param name="key">Returns the key of the first user data value.</param>
		/// <returns>
		/// The string that was stored in the layer.
		/// </returns>
		/// <remarks>
		/// <para>Enumerates all the user data stored in the layer.</para>
		/// <para>Use along with UserDataFindNext to enumerate all user fields.</para>
		/// </remarks>
		/// <seealso cref="M:Drarivan.NotateXpressSdk.UserDataFindNext">UserDataFindNext</seealso>
		/// <include file='Drarivan.NotateXpressSdk.Layer.xml' path='DrarivanComments/member[@name="M:Drarivan.NotateXpressSdk.Layer.UserDataFindFirst"]/benchmarkCode/*'/>
		public string UserDataFindFirst(out string key)
		{
			key="";
			string value="";
			
			if (NotateId!=IntPtr.Zero)
			{
				int XNstat=WorkerImports.WrkrLayerUserDataFindFirst(NotateId, LayerID, out key, out value);
				if ((int)NotateXpressResult.Success!=XNstat)
				{
					ErrorHandler.HandleNotateError(XNstat);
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
					ErrorHandler.HandleNotateError((int)NotateXpressResult.Error_ItemNotFound);
					return "";
				}
			}
			return value;
		}
		
		/// <summary>
		/// Finds the next user data value stored in the layer.
		/// </summary>
		/// <param name="key">Key of the matching user data element.</param>
		/// <returns>
		/// The matching user data element.
		/// </returns>
		/// <remarks>
		/// Continues enumeration of the user data stored in the layer.
		/// <para>Use along with UserDataFindFirst to enumerate all user fields.</para>
		/// </remarks>
		/// <seealso cref="M:Drarivan.NotateXpressSdk.UserDataFindFirst">UserDataFindFirst</seealso>
		/// <include file='Drarivan.NotateXpressSdk.Layer.xml' path='DrarivanComments/member[@name="M:Drarivan.NotateXpressSdk.Layer.UserDataFindNext"]/benchmarkCode/*'/>
		public string UserDataFindNext(out string key)
		{
			key="";
			string value="";
			if (NotateId!=IntPtr.Zero)
			{
				int XNstat=WorkerImports.WrkrLayerUserDataFindNext(NotateId, LayerID, out key, out value);
				if ((int)NotateXpressResult.Success!=XNstat)
				{
					ErrorHandler.HandleNotateError(XNstat);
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
					ErrorHandler.HandleNotateError((int)NotateXpressResult.Error_ItemNotFound);
					return "";
				}
			}
			return value;
		}
		
		internal string UserDataFindFirstNoExceptions(out string key)
		{
			key="";
			string value="";
				
			if (NotateId!=IntPtr.Zero)
			{
				int XNstat=WorkerImports.WrkrLayerUserDataFindFirst(NotateId, LayerID, out key, out value);
				if ((int)NotateXpressResult.Success!=XNstat)
				{
					ErrorHandler.HandleNotateError(XNstat);
				}
			}
			else
			{
				try
				{
					lclUserDataCount=0;
					if (lclUserData.Count>0)
					{
						key=(string)lclUserData.GetKey(lclUserDataCount);
						return (string)lclUserData.GetByIndex(lclUserDataCount);
					}
					else
					{
						key="";
						return "";
					}
				}
				catch(System.ArgumentOutOfRangeException)
				{
					key="";
					return "";
				}
			}
			return value;
		}
		
		internal string UserDataFindNextNoExceptions(out string key)
		{
			key="";
			string value="";
				
			if (NotateId!=IntPtr.Zero)
			{
				int XNstat=WorkerImports.WrkrLayerUserDataFindNext(NotateId, LayerID, out key, out value);
				if ((int)NotateXpressResult.Success!=XNstat)
				{
					ErrorHandler.HandleNotateError(XNstat);
				}
			}
			else
			{
				try
				{
					lclUserDataCount++;
					if (lclUserData.Count>lclUserDataCount)
					{
						key=(string)lclUserData.GetKey(lclUserDataCount);
						return (string)lclUserData.GetByIndex(lclUserDataCount);
					}
					else
					{
						key="";
						return "";
					}
				}
				catch(System.ArgumentOutOfRangeException){
					key="";
					return "";
				}
			}
			return value;
		}
		
		/// <summary>
		/// Allows you to store custom data in an element.
		/// </summary>
		/// <param name="key">Identifier for the user data.</param>
		/// <param name="newVal">The user data they key identifies.</param>
		/// <remarks>
		/// The identifier and data are strings only, but you can convert binary 
		/// data to ascii hex data sequentially in the string if you must. The 
		/// UserData events are called when you set the user data, so 
		/// make them efficient.
		/// </remarks>
		/// <include file='Drarivan.NotateXpressSdk.Layer.xml' path='DrarivanComments/member[@name="M:Drarivan.NotateXpressSdk.Layer.UserDataAdd"]/benchmarkCode/*'/>
		public void UserDataAdd(string key, string newVal)
		{
			if (NotateId!=IntPtr.Zero)
			{
				int XNstat=WorkerImports.WrkrLayerUserDataAdd(NotateId, LayerID, key, newVal);
				if ((int)NotateXpressResult.Success!=XNstat)
				{
					ErrorHandler.HandleNotateError(XNstat);
					return;
				}
			}
			else
			{

				lclUserData[key] = newVal;
			}
		}
		
		/// <summary>
		/// Deletes the user data stored with the layer.
		/// </summary>
		/// <param name="key">Identifier for the data you want to remove.</param>
		/// <remarks>
		/// Note that deleting a piece of user data that does not exist is not considered an error.
		/// </remarks>
		/// <include file='Drarivan.NotateXpressSdk.Layer.xml' path='DrarivanComments/member[@name="M:Drarivan.NotateXpressSdk.Layer.UserDataDelete"]/benchmarkCode/*'/>
		public void UserDataDelete(string key)
		{
			if (NotateId!=IntPtr.Zero)
			{
				int XNstat=WorkerImports.WrkrLayerUserDataDelete(NotateId, LayerID, key);
				if ((int)NotateXpressResult.Success!=XNstat)
				{
					ErrorHandler.HandleNotateError(XNstat);
					return;
				}
			}
			else
			{
				lclUserData.Remove(key);
			}
		}
		#endregion

		#region state vars
		private int lclUserDataCount=0;
		internal IntPtr NotateId=IntPtr.Zero;
		private System.Collections.SortedList lclUserData=new System.Collections.SortedList();
		#endregion

#region	IDisposable Members
		/// <summary>
		/// Disposing of the layer flags the layer to be freed on the next select or set event. 
		/// <para>This is the last command that can be made to the element using the Layer object.</para>
		/// </summary>
		/// <remarks>
		/// Dispose also calls the GC.SuppressFinalize(). The element is not really destroyed 
		/// until it comes out of scope.
		/// <para>Whenever an element can no longer be referenced and is in the unattached state, 
		/// the Layer Destroy method should be called to tell the associated workers that they 
		/// can free the underlying resources for the layer.</para>
		/// </remarks>
		protected virtual void Dispose(bool disposing)
		{}
		
		/// <summary>
		/// Required implementation of an IDisposable interface method.
		/// </summary>
		/// <seealso cref="M:Drarivan.NotateXpressSdk.Layer.Dispose(System.Boolean)">Dispose</seealso>
		public void Dispose()
		{
			// Do not change this code. Put cleanup code in Dispose(bool disposing) above.
			Dispose(true);
			GC.SuppressFinalize(this);
		}
		
#endregion
	
	}
}
