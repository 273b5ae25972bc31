namespace Drarivan.NotateXpressSdk
{
	using System;
	using System.Collections;
	using System.Globalization;
	using System.Reflection;
	using System.Resources;
    using System.IO;

	/// <summary>
	/// Represents a <see cref="Drarivan.NotateXpressSdk.LayerCollection">LayerCollection</see>, which contains <see cref="Drarivan.NotateXpressSdk.Layer">Layer</see> objects.
	/// </summary>
	public class LayerCollection : CollectionBase, IDisposable 
	{
		private bool disposed = false;
		// NotateId of the NotateXpress;
		internal NotateXpress lclParent;
		internal IntPtr NotateId = IntPtr.Zero;

		internal LayerCollection() 
		{	
		}

		internal void SetParent(NotateXpress parent)
		{
			lclParent = parent;
		}

		internal void SetNotateID(IntPtr NXID)
		{
			NotateId = NXID;
			int count = Count;
			for (int i=0; i<count; i++)
			{
				this[i].SetNotateID(NotateId);
			}
		}

		internal void ClearNotateID()
		{
			NotateId = IntPtr.Zero;
			int count = Count;
			for (int i=0; i<count; i++)
			{
				this[i].ClearNotateID();
			}
		}

		internal void ClearLayerID()
		{
			int count = Count;
			for (int i=0; i<count; i++)
			{
				this[i].ClearLayerID();
			}
		}


		internal NotateXpress Parent
		{
			get
			{
				return lclParent;
			}
		}
		/// <summary>
		/// accesses the comments in the default attributes
		/// </summary>
		public string Comments
		{
			get
			{
				int iReturn;
				string sComments = "";
				// get layer image comments
				iReturn = WorkerImports.WrkrGetDefaultAttributeString(NotateId,
					769,
					ref sComments);
				if (iReturn != 0)
					ErrorHandler.HandleNotateError(iReturn);
				return (sComments);
			}

			set
			{
				int iReturn;
				// set layer image comments
				iReturn = WorkerImports.WrkrSetDefaultAttributeString(NotateId,
					769,
					value);
				if (iReturn != 0)
					ErrorHandler.HandleNotateError(iReturn);
			}	
		}

		/// <summary>
		/// accesses the title in the default attributes
		/// </summary>
		public string Title
		{
			get
			{
				int iReturn;
				string sTitle = "";
				// get layer image title
				iReturn = WorkerImports.WrkrGetDefaultAttributeString(NotateId,
					771,
					ref sTitle);
				if (iReturn != 0)
					ErrorHandler.HandleNotateError(iReturn);
				return (sTitle);
			}

			set
			{

				int iReturn;
				// set layer image title
				iReturn = WorkerImports.WrkrSetDefaultAttributeString(NotateId,
					771,
					value);
				if (iReturn != 0)
					ErrorHandler.HandleNotateError(iReturn);
			}
		}

		/// <summary>
		/// accesses the subject in the default attributes
		/// </summary>
		public string Subject
		{
			get
			{
				int iReturn;
				string sSubject = "";
				// get layer image subject
				iReturn = WorkerImports.WrkrGetDefaultAttributeString(NotateId,
					770,
					ref sSubject);
				if (iReturn != 0)
					ErrorHandler.HandleNotateError(iReturn);
				return (sSubject);
			}

			set
			{

				int iReturn;
				// set layer image subject
				iReturn = WorkerImports.WrkrSetDefaultAttributeString(NotateId,
					770,
					value);
				if (iReturn != 0)
					ErrorHandler.HandleNotateError(iReturn);
			}
		}

		/// <summary>
		/// accesses the author in the default attributes
		/// </summary>
		public string Author
		{
			get
			{
				int iReturn;
				string sAuthor = "";
				// get layer image author
				iReturn = WorkerImports.WrkrGetDefaultAttributeString(NotateId,
					768,
					ref sAuthor);
				if (iReturn != 0)
					ErrorHandler.HandleNotateError(iReturn);
				return (sAuthor);
			}

			set
			{

				int iReturn;
				// set layer image author
				iReturn = WorkerImports.WrkrSetDefaultAttributeString(NotateId,
					768,
					value);
				if (iReturn != 0)
					ErrorHandler.HandleNotateError(iReturn);
			}
		}

		/// <summary>
		/// Gets whether or not there is a layer is available to paste back from the clipboard.
		/// </summary>
		public bool IsPasteAvailable
		{
			get
			{
				int iReturn;
				bool bPasteAvailable;
				iReturn = WorkerImports.WrkrIsLayerPasteAvailable(NotateId, out bPasteAvailable);
				if (iReturn != 0)
					ErrorHandler.HandleNotateError(iReturn);
				return(bPasteAvailable);
			}
		}

		/// <summary>
		/// Turns the <see cref="Drarivan.NotateXpressSdk.SaveOptions">SaveOptions</see> object into individual commands for NotateXpress.
		/// </summary>
		/// <param name="saveOptions">The save options object consisting of a <see cref="Drarivan.NotateXpressSdk.SaveOptions.AnnType"> AnnType</see>, <see cref="Drarivan.NotateXpressSdk.SaveOptions.PreserveWangLayers"> PreserveWangLayers</see>, <see cref="Drarivan.NotateXpressSdk.SaveOptions.Mapping"> Mapping</see>, <see cref="Drarivan.NotateXpressSdk.SaveOptions.SaveLayer"> SaveLayer</see>, and <see cref="Drarivan.NotateXpressSdk.SaveOptions.SaveUserData"> SaveUserData</see>.</param>
		public void SetSaveOptions(SaveOptions saveOptions)
		{
			if (saveOptions == null)
			{
				throw new ArgumentNullException("saveOptions");
			}

			int iReturn;
			//Turns the SaveOptions object into individual commands for NotateXpress.
			iReturn = WorkerImports.WrkrSetTIFFAnnotationType(NotateId,
				(int)saveOptions.AnnType);
			if (iReturn != 0)
				ErrorHandler.HandleNotateError(iReturn);

			iReturn = WorkerImports.WrkrSetPreserveWangLayers(NotateId,
				saveOptions.PreserveWangLayers);
			if (iReturn != 0)
				ErrorHandler.HandleNotateError(iReturn);

			iReturn = WorkerImports.WrkrSetSaveMapping(NotateId,
				(int)saveOptions.Mapping);
			if (iReturn != 0)
				ErrorHandler.HandleNotateError(iReturn);

			iReturn = WorkerImports.WrkrSetSaveUserData(NotateId,
				saveOptions.SaveUserData);
			if (iReturn != 0)
				ErrorHandler.HandleNotateError(iReturn);

		}

		/// <summary>
		/// Turns the <see cref="Drarivan.NotateXpressSdk.LoadOptions">LoadOptions</see> object into individual commands for NotateXpress.
		/// </summary>
		/// <param name="loadOptions">The load options object consisting of a <see cref="Drarivan.NotateXpressSdk.LoadOptions.AnnType"> AnnType </see>, <see cref="Drarivan.NotateXpressSdk.LoadOptions.PreserveWangLayers"> PreserveWangLayers</see>, <see cref="Drarivan.NotateXpressSdk.LoadOptions.Mapping"> Mapping</see>, <see cref="Drarivan.NotateXpressSdk.LoadOptions.AllLayers"> AllLayers</see>, <see cref="Drarivan.NotateXpressSdk.LoadOptions.UnicodeMode"> UnicodeMode</see>, and <see cref="Drarivan.NotateXpressSdk.LoadOptions.LoadUserData"> LoadUserData</see>.</param>
		public void SetLoadOptions(LoadOptions loadOptions)
		{
			if (loadOptions == null)
			{
				throw new ArgumentNullException("loadOptions");
			}

			int iReturn;
			//Turns the LoadOptions object into individual commands for NotateXpress.
			iReturn = WorkerImports.WrkrSetTIFFAnnotationType(NotateId,
				(int)loadOptions.AnnType);
			if (iReturn != 0)
				ErrorHandler.HandleNotateError(iReturn);

			iReturn = WorkerImports.WrkrSetPreserveWangLayers(NotateId, 
				loadOptions.PreserveWangLayers);
			if (iReturn != 0)
				ErrorHandler.HandleNotateError(iReturn);

			// unicode mode attribute
			iReturn = WorkerImports.WrkrSetDefaultAttribute(NotateId, 
				138, 
				HelperNX.Bool2Int64(loadOptions.UnicodeMode));
			if (iReturn != 0)
				ErrorHandler.HandleNotateError(iReturn);

			iReturn = WorkerImports.WrkrSetSaveMapping(NotateId,
				(int)loadOptions.Mapping);
			if (iReturn != 0)
				ErrorHandler.HandleNotateError(iReturn);

			iReturn = WorkerImports.WrkrSetLoadUserData(NotateId,
				loadOptions.LoadUserData);
			if (iReturn != 0)
				ErrorHandler.HandleNotateError(iReturn);

		}

		// set all layer attributes
		// must have handle!
		private void SetLayer(Layer layer)
		{
			int iReturn;

			// set the layer's active attribute
			iReturn = WorkerImports.WrkrSetLayerAttributeBool(NotateId, 
				layer.LayerID,
				Constants.LBF_LAYER_ACTIVE, 
				layer.Active);
			if (iReturn != 0)
				ErrorHandler.HandleNotateError(iReturn);

			// set the layer's visible attribute
			iReturn = WorkerImports.WrkrSetLayerAttributeBool(NotateId, 
				layer.LayerID,
				Constants.LBF_LAYER_VISIBLE,
				layer.Visible);
			if (iReturn != 0)
				ErrorHandler.HandleNotateError(iReturn);

			// set password protect layer
			iReturn = WorkerImports.WrkrSetPassword(NotateId, 
				layer.LayerID,
				layer.Password);
			if (iReturn != 0)
				ErrorHandler.HandleNotateError(iReturn);

			// set layer's description
			iReturn = WorkerImports.WrkrSetLayerAttributeString(NotateId, 
				layer.LayerID,
				Constants.LBF_LAYER_DESCRIPTION,
				layer.Description);
			if (iReturn != 0)
				ErrorHandler.HandleNotateError(iReturn);

			// set layer's name
			iReturn = WorkerImports.WrkrSetLayerAttributeString(NotateId, 
				layer.LayerID,
				Constants.LBF_LAYER_NAME,
				layer.Name);
			if (iReturn != 0)
				ErrorHandler.HandleNotateError(iReturn);

			// loop to add all the user data

			string udID, udValue;

			// get the first user data, if it exists
			try
			{
				udValue = layer.UserDataFindFirstNoExceptions(out udID);
			}
			catch (ItemNotFoundException) 
			{
				udID = "";
				udValue = "";
			}

			while (udID.Length > 0)
			{
				// set layer's user data
				iReturn = WorkerImports.WrkrLayerUserDataAdd(NotateId,
					layer.LayerID,
					udID,
					udValue);
				if (iReturn != 0)
					ErrorHandler.HandleNotateError(iReturn);

				// get the next user data
				try
				{
					udValue = layer.UserDataFindNextNoExceptions(out udID);
				}
				catch (ItemNotFoundException) 
				{
					udID = "";
					udValue = "";
				}
			}
		}

		/// Saves the image out to a memory stream
		/// <param name="saveOptions">
		///  The save options to save the annotations with
		/// </param>
		/// <returns>The annotations in a <c>MemoryStream</c></returns>
		public MemoryStream SaveToThumbnailAnnotationStream(SaveOptions saveOptions)
		{
			if (saveOptions == null)
			{
				throw new ArgumentNullException("saveOptions");
			}

			// Note that thumbnail annotations are the same as annotations, but
			// they really only work with NotaeXpress, so that's always the annotation
			// type:
			saveOptions.AnnType = AnnotationType.NotateXpress;

			SetSaveOptions(saveOptions);

			int iReturn;
			MemoryStream stream = null;
			object objBytes;
			if (saveOptions.AllLayers == true)
			{
				iReturn = WorkerImports.WrkrSaveStream(NotateId, out objBytes);
				if (iReturn != 0)
					ErrorHandler.HandleNotateError(iReturn);
			}
			else
			{
				iReturn = WorkerImports.WrkrSaveLayerStream(NotateId, saveOptions.SaveLayer.LayerID, out objBytes);
				if (iReturn != 0)
					ErrorHandler.HandleNotateError(iReturn);
			}

			byte[] bytes = (byte[])objBytes;
			stream = new MemoryStream();
			stream.Write(bytes, 0, bytes.Length);
			stream.Position = 0;
			return stream;
		}

		/// <summary>
		/// Saves the image in a MemoryStream.
		/// </summary>
		/// <param name="saveOptions">The save options to save the annotations with.</param>
		/// <returns>A <c>MemoryStream</c> containing the new annotations.</returns>
		public MemoryStream SaveToMemoryStream(SaveOptions saveOptions)
		{
			if (saveOptions == null)
			{
				throw new ArgumentNullException("saveOptions");
			}

			SetSaveOptions(saveOptions);

			int iReturn;
			MemoryStream stream = null;
			object objBytes;
			if (saveOptions.AllLayers == true)
			{
				iReturn = WorkerImports.WrkrSaveStream(NotateId, out objBytes);
				if (iReturn != 0)
					ErrorHandler.HandleNotateError(iReturn);
			}
			else
			{
				iReturn = WorkerImports.WrkrSaveLayerStream(NotateId, saveOptions.SaveLayer.LayerID, out objBytes);
				if (iReturn != 0)
					ErrorHandler.HandleNotateError(iReturn);
			}

			byte[] bytes = (byte[])objBytes;
			stream = new MemoryStream();
			stream.Write(bytes, 0, bytes.Length);
			stream.Position = 0;
			return stream;
		}

		public byte[] SaveToByteArray(SaveOptions saveOptions)
		{
			SetSaveOptions(saveOptions);
			if (saveOptions == null)
			{
				throw new ArgumentNullException("saveOptions");
			}

			int iReturn;
			object objBytes;
			if (saveOptions.AllLayers == true)
			{
				iReturn = WorkerImports.WrkrSaveStream(NotateId, out objBytes);
				if (iReturn != 0)
					ErrorHandler.HandleNotateError(iReturn);
			}
			else
			{
				iReturn = WorkerImports.WrkrSaveLayerStream(NotateId, saveOptions.SaveLayer.LayerID, out objBytes);
				if (iReturn != 0)
					ErrorHandler.HandleNotateError(iReturn);
			}

			byte[] bytes = (byte[])objBytes;
			return bytes;
		}

		/// <summary>
		/// Saves the image to a file using the NotateXpress SDK.
		/// </summary>
		/// <param name="filename">The name of the image file to save.</param>
		/// <param name="saveOptions">The save options to save the annotations with.</param>
		public void SaveToFile(string filename, SaveOptions saveOptions)
		{
			if (saveOptions == null)
			{
				throw new ArgumentNullException("saveOptions");
			}

			SetSaveOptions(saveOptions);
			if(saveOptions.AllLayers == false)
			{
				ErrorHandler.HandleNotateError(NotateXpressResult.Error_FileOneLayer);
			}

			int iReturn;
			iReturn = WorkerImports.WrkrStoreAnnotation(NotateId,
				filename,
				false, true);
			if (iReturn != 0)
				ErrorHandler.HandleNotateError(iReturn);
		}

		/// <summary>
		/// Loads the annotations from a file. Sets AllLayers to true.
		/// </summary>
		/// <param name="filename">Annotation file containg the annotations.</param>
		/// <param name="loadOptions">The load options to load the annotations with.</param>
		public void FromFile(string filename, LoadOptions loadOptions)
		{
			if (loadOptions == null)
			{
				throw new ArgumentNullException("loadOptions");
			}

			SetLoadOptions(loadOptions);
			if(loadOptions.AllLayers == false)
			{
				ErrorHandler.HandleNotateError(NotateXpressResult.Error_FileOneLayer);
			}

			int iReturn;
			iReturn = WorkerImports.WrkrRetrieveAnnotation(NotateId, filename);
			if (iReturn != 0)
				ErrorHandler.HandleNotateError(iReturn);
		}

		/// <summary>
		/// Loads the annotations from a MemoryStream.
		/// </summary>
		/// <param name="stream">The <c>MemoryStream</c> containing the annotations to load.</param>
		/// <param name="loadOptions">The load options to load the annotations with.</param>
		/// <returns>A <see cref="Drarivan.NotateXpressSdk.Layer">Layer</see> that has been selected.</returns>
		public Layer FromMemoryStream(MemoryStream stream, LoadOptions loadOptions)
		{
			if (loadOptions == null)
			{
				throw new ArgumentNullException("loadOptions");
			}

			if (stream == null)
			{
				throw new ArgumentNullException("stream");
			}

			SetLoadOptions(loadOptions);

			int iReturn;
			object objBytes;
			objBytes = stream.ToArray();
			if (loadOptions.AllLayers == true)
			{
				iReturn = WorkerImports.WrkrLoadStream(NotateId, ref objBytes, false);
				if (iReturn != 0)
				{
					ErrorHandler.HandleNotateError(iReturn);
					return null;
				}
				else
				{
					return this.Selected();
				}
			}
			else
			{
				int layerId;
				iReturn = WorkerImports.WrkrLoadLayerStream(NotateId, out layerId, ref objBytes);
				if (iReturn != 0)
				{
					ErrorHandler.HandleNotateError(iReturn);
					return null;
				}
				else
				{
					return FindLayerID(layerId);
				}
			}
		}

		public Layer FromByteArray(byte[] bytearray, LoadOptions loadOptions)
		{
			if (loadOptions == null)
			{
				throw new ArgumentNullException("loadOptions");
			}

			SetLoadOptions(loadOptions);

			int iReturn;
			object objBytes;
			objBytes = bytearray;
			if (loadOptions.AllLayers == true)
			{
				iReturn = WorkerImports.WrkrLoadStream(NotateId, ref objBytes, false);
				if (iReturn != 0)
				{
					ErrorHandler.HandleNotateError(iReturn);
					return null;
				}
				else
				{
					return this.Selected();
				}
			}
			else
			{
				int layerId;
				iReturn = WorkerImports.WrkrLoadLayerStream(NotateId, out layerId, ref objBytes);
				if (iReturn != 0)
				{
					ErrorHandler.HandleNotateError(iReturn);
					return null;
				}
				else
				{
					return FindLayerID(layerId);
				}
			}
		}

		/// <summary>
		/// Brands the image with NotateXpress
		/// </summary>
		public void Brand(int bitsPerPixel)
		{
			int iReturn = WorkerImports.WrkrBrand(NotateId, bitsPerPixel);
			if (iReturn != 0)
				ErrorHandler.HandleNotateError(iReturn);
		}

		/// <summary>
		/// Retrieves the currently selected <see cref="Drarivan.NotateXpressSdk.Layer">Layer</see>.
		/// </summary>
		/// <returns>
		/// The currently selected layer.
		/// </returns>
		public Layer Selected()
		{
			int iReturn;
			int LayerID;
			iReturn = WorkerImports.WrkrGetCurrentLayer(NotateId, out LayerID);
			if (iReturn != 0)
				ErrorHandler.HandleNotateError(iReturn);

			return FindLayerID(LayerID);
		}

		/// <summary>
		/// Returns the newly pasted <see cref="Drarivan.NotateXpressSdk.Layer">Layer</see> from the clipboard.
		/// </summary>
		/// <returns>
		/// The currently Layer.
		/// </returns>
		public Layer Paste()
		{
			int iReturn;
			int LayerID;
			iReturn = WorkerImports.WrkrPasteLayer(NotateId, out LayerID);
			if (iReturn != 0)
				ErrorHandler.HandleNotateError(iReturn);

			return FindLayerID(LayerID);
		}


		// Finds the class Layer with the correct LayerId
		// Does not need a handle
		internal Layer FindLayerID(int MatchLayerID)
		{
			int count = Count;
			for (int i = 0; i < count; i++)
			{
				if (this[i].LayerID == MatchLayerID)
				{
					return this[i];
				}
			}
			return null;
		}

		internal bool AddInsertLayer(Layer layer)
		{
			// refuse to raise events yet - do all attribute initalization
			WorkerImports.WrkrSetIsRefuseEvents(this.NotateId,true);

			int iReturn;
			int LayerID;
			iReturn = WorkerImports.WrkrCreateLayer(NotateId, out LayerID);
			if (iReturn != 0)
			{
				WorkerImports.WrkrSetIsRefuseEvents(this.NotateId,false);
				ErrorHandler.HandleNotateError(iReturn);
				return false;
			}

			layer.SetLayerID(LayerID);
			this.SetLayer(layer);
			layer.SetNotateID(this.NotateId);
			layer.Toolbar.SetToolbar();

			// allow raising of events
			WorkerImports.WrkrSetIsRefuseEvents(this.NotateId,false);

			return true; // success!
		}
		internal bool RemoveLayer(Layer layer)
		{
			// first remove all the elements (so all the elements also get removed from the 
			// elements collection
			// remove only from the internal collection, not from NotateXpress

			layer.Elements.ClearInternal();

			int iReturn;
			iReturn = WorkerImports.WrkrDeleteLayer(NotateId, layer.LayerID);
			if (iReturn != 0)
			{
				ErrorHandler.HandleNotateError(iReturn);
				return false;
			}


			// clear the internal handles in the layer and elements
            layer.ClearNotateID();
			layer.ClearLayerID();

			return true; // success!
		}

		/// <summary>
		/// Adds an image to the collection.
		/// </summary>
		/// <param name="layer">Layer to add.</param>
		public int Add(Layer layer)
		{
			if (AddInsertLayer(layer))
			{
				int retVal = base.List.Add(layer);
				Parent.OnCurrentLayerChange(NotateId, layer.LayerID); 
				return(retVal); //list.Add() returns an integer
			}
			else
			{
				string errorMsg = String.Format(CultureInfo.CurrentUICulture, "Could not add/insert layer ");
				throw new ArgumentException(errorMsg);
			}
		}

		// this is the internal version that does not add the NotateXpress layer
		// used when retreiving from an annotation file, where Notate creates
		// the layers automatically

		internal int AddInternal(Layer layer)
		{
			return (base.List.Add(layer));
		}

		/// <summary>
		/// Indexer to retrieve a <see cref="Drarivan.NotateXpressSdk.Layer">Layer</see> by its index.
		/// </summary>
		public Layer this[int index]
		{
			get
			{
				if (index > Count - 1 || index < 0)
				{
					string errorMsg = String.Format(CultureInfo.CurrentUICulture, "Bad index: {0:d}", index);
					throw new ArgumentOutOfRangeException(errorMsg);
				}
				return ((Layer)base.List[index]);
			}
			set
			{
				if (index > Count - 1 || index < 0)
				{
					string errorMsg = String.Format(CultureInfo.CurrentUICulture, "Bad index: {0:d}", index);
					throw new ArgumentOutOfRangeException(errorMsg);
				}
				base.List[index] = value;
			}
		}

		/// <summary>
		/// Removes a <see cref="Drarivan.NotateXpressSdk.Layer">Layer</see> by its index.
		/// </summary>
		/// <param name="index">The index of the Layer to remove.</param>
		public new void RemoveAt(int index)
		{
			if (index > Count - 1 || index < 0)
			{
				string errorMsg = String.Format(CultureInfo.CurrentUICulture, "Bad index: {0:d}", index);
				throw new ArgumentOutOfRangeException(errorMsg);
			}

			// remove the NotateXpress layer and all associated elements
			if (RemoveLayer(this[index]))
			{
				// remove from the list if removed successfully from NX
				base.List.RemoveAt(index);
			}
		}

		/// <summary>
		/// Clears the collection of all Layers and extraneous data.
		/// </summary>
		public new void Clear()
		{
			// need to remove all the NotateXpress layers and all the associated elements
			// so step through the layers and call RemoveLayer()
			int i;
			int count;

			count = Count;
			switch (count)
			{
				case 0:
					break;

				case 1:
					this.RemoveAt(0);
					break;

				default:
					for (i = count; i > 0; i--) // remove in reverse order for best performance
					{
						this.RemoveAt(i-1);
					}
					break;
			}

			// clear the list
			base.Clear();
		}

		// this is the internal version that does not remove the NotateXpress layer
		// used when retreiving from an annotation file, where Notate creates
		// the layers automatically

		internal void ClearInternal()
		{
			// get rid of layers and any extraneous data like element

			int i;
			int count;

			count = Count;
			switch (count)
			{
				case 0:
					break;

				case 1:
					base.List.RemoveAt(0);
					break;

				default:
					for (i = count; i > 0; i--) // remove in reverse order for best performance
					{
						base.List.RemoveAt(i-1);
					}
					break;
			}

			// clear the list
			base.Clear();
		}

		/// <summary>
		/// Inserts a <see cref="Drarivan.NotateXpressSdk.Layer">Layer</see> at an index.
		/// </summary>
		/// <param name="index">The index to insert the Layer.</param>
		/// <param name="layer">The Layer to insert.</param>
		public void Insert(int index, Layer layer)
		{
			int count = Count;
			if (index <= count)
			{
				// insert only if the index value is correct
				if (AddInsertLayer(layer))
				{
					base.List.Insert(index, layer);
					Parent.OnCurrentLayerChange(NotateId, layer.LayerID); 
				}
				else
				{
					string errorMsg = String.Format(CultureInfo.CurrentUICulture, "Could not add/insert layer ");
					throw new ArgumentException(errorMsg);
				}
			}
		}
		/// <summary>
		/// Removes a <see cref="Drarivan.NotateXpressSdk.Layer">Layer</see>.
		/// </summary>
		/// <param name="layer">The Layer to remove.</param>
		public void Remove(Layer layer)
		{
			// Find the 0 based index of the Layer
			int index;
			int count = Count;
			for (index = 0; index < count; index++)
			{
				if (this[index] == layer)
				{
					break;
				}
			}
			// Only remove if found
			if (index < count)
			{
				this.RemoveAt(index);
			}
		}

		/// <summary>
		/// Returns whether or not the collection contains the given Layer.
		/// </summary>
		/// <param name="layer">The Layer to look for to check.</param>
		/// <returns>Boolean value indicating whether the collection contains the given Layer.</returns>
		public bool Contains(Layer layer)
		{
			int count = Count;
			for (int i = 0; i < count; i++)
			{
				if (this[i] == layer)
				{
					return (true);
				}
			}
			return (false);
		}

		/// <summary>
		/// Copies the collection into an array of layers.
		/// </summary>
		/// <param name="array">Array that serves as the destination for the copy.</param>
		/// <param name="index">Index to start the copy at.</param>
		public void CopyTo(Layer[] array, int index)
		{
			base.List.CopyTo(array, index);
		}

		/// <summary>
		/// Returns the index of the given layer object.
		/// </summary>
		/// <param name="value">Layer to look for.</param>
		/// <returns>Index of the given layer object.</returns>
		public int IndexOf(Layer value)
		{
			return (base.List.IndexOf(value));
		}

		/// <summary>
		/// This method is called before release is called on the CollectionBase base class.
		/// </summary>
		protected override void OnValidate(Object value)
		{
			ResourceManager errorResourceManager = new ResourceManager("en-US", Assembly.GetExecutingAssembly());
			if (value.GetType() != typeof(Layer))
			{
				throw new ArgumentException(errorResourceManager.GetString("BadDocValue", CultureInfo.CurrentUICulture), "value");
			}
		}

		/// <summary>
		/// Releases resources.
		/// </summary>
		public void Dispose()
		{
			Dispose(true);
			System.GC.SuppressFinalize(this);
		}

		/// <summary>
		/// Releases each layer.
		/// </summary>
		/// <param name="disposing">Whether or not to release resources.</param>
		private void Dispose(bool disposing)
		{
			if (!this.disposed)
			{
				if (disposing)
				{
				for (int i = this.Count; i > 0; i--)
					{
						this.RemoveAt(i - 1);
					}
				}
			}
			this.disposed = true;
		}
	}
}
