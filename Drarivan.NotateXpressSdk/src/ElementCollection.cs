/*
 * Keeps the managed list of Element wrappers for one annotation layer and mirrors changes to a
 * native worker through WorkerImports calls keyed by NotateId and LayerId. Add and Insert first
 * create the element in the worker, push its common and type-specific attributes, and append it to
 * the layer before storing the wrapper. RemoveAt deletes in the worker before disposing the
 * wrapper. AddInternal, used by CreateAnElementEC when Reload rebuilds wrappers from the worker,
 * stores a wrapper with no worker call. SetNotateID, SetLayerID and SetParent must run first,
 * because any call with a zero NotateId reports Error_ObjectNotConnected instead of reaching the
 * worker.
 */
namespace Drarivan.NotateXpressSdk
{
	using System;
	using System.Text;
	using System.Drawing;
	using System.Collections;
	using System.Globalization;
	using System.Resources;
	using System.Reflection;

    /// <summary>
    /// 	<para>
    /// 		Represents a collection of <see cref='Drarivan.NotateXpressSdk.Element'/>
    /// 		objects.
    /// 	</para>
    /// </summary>
	public class ElementCollection :	CollectionBase, IDisposable
	{
		/// <summary>
		/// Set by Dispose so that only the first call runs the removal loop.
		/// </summary>
		private bool disposed = false;
		/// <summary>
		/// Native layer id that SetLayerID copies into every held element; zero after ClearLayerID.
		/// </summary>
		internal int					LayerId;		// internal Layer ID
		/// <summary>
		/// Owning layer; Reload passes it to CreateAnElementEC and RemoveElement searches its
		/// Groups, so it must be set before either runs.
		/// </summary>
		internal Layer					lclParent;
		/// <summary>
		/// Worker handle; zero means not connected, and every worker-backed member checks it before
		/// calling out.
		/// </summary>
		internal IntPtr					NotateId = (System.IntPtr)0;

		#region constructors...
		/// <summary>
		/// Only internal code constructs collections; the ids stay zero until the Set methods run.
		/// </summary>
		internal ElementCollection()
		{}
		#endregion

		#region internal functions...
		/// <summary>
		/// Stores the layer, then points each held element's parent at this collection rather than
		/// at the layer.
		/// </summary>
		internal void SetParent( Layer parent )
		{
			int i;
			int total = this.Count;

			this.lclParent = parent;
			for (i=0; i<total; i++)
				this[i].SetParent(this);
		}
		
		/// <summary>
		/// Pushes the handle into every element held now; elements added later get it from
		/// AddInsertElement or CreateAnElementEC.
		/// </summary>
		internal void SetNotateID( IntPtr NXID)
		{
			int i;
			int total = this.Count;

			this.NotateId = NXID;
			for (i=0; i<total; i++)
				this[i].SetNotateID(this.NotateId);
		}

		/// <summary>
		/// After this, this collection's worker-backed calls report Error_ObjectNotConnected, and
		/// element properties fall back to their cached fields.
		/// </summary>
		internal void ClearNotateID()
		{
			int i;
			int total = this.Count;
			
			this.NotateId = (System.IntPtr)0;
			for (i=0; i<total; i++)
				this[i].ClearNotateID();
		}


		/// <summary>
		/// Same propagation as SetNotateID, for the layer id that most worker calls take alongside
		/// the handle.
		/// </summary>
		internal void SetLayerID( int LID )
		{
			int i;
			int total = this.Count;

			this.LayerId = LID;
			for (i=0; i<total; i++)
				this[i].SetLayerID(this.LayerId);
		}

		internal void ClearLayerID()
		{
			int i;
			int total = this.Count;
			
			this.LayerId = 0;
			for (i=0; i<total; i++)
				this[i].ClearLayerID();
		}
		#endregion

		#region internal properties...
		internal Layer Parent
		{
			get
			{
				return ( this.lclParent );
			}
		}
		#endregion

		#region public properties...
		/// <summary>
		/// Asks the worker whether this layer has a selection; when not connected, the default
		/// false comes back if the error handler returns instead of throwing.
		/// </summary>
		public bool IsSelection
		{
			get
			{
				int				returnValue;
				bool			Sel = false;

				if ( this.NotateId != (System.IntPtr)0 )
				{
					returnValue = WorkerImports.WrkrGetIsSelection( this.NotateId, this.LayerId, out Sel );
					if ( returnValue != 0 )
						ErrorHandler.HandleNotateError(returnValue);
				}
				else
					ErrorHandler.HandleNotateError(NotateXpressResult.Error_ObjectNotConnected);
				return Sel;
			}
		}

		/// <summary>
		/// Only the handle is passed, with no LayerId, so every collection sharing a handle gets
		/// the same answer.
		/// </summary>
		public bool IsPasteAvailable
		{
			get
			{
				int				returnValue;
				bool			Avail = false;

				if ( this.NotateId != (System.IntPtr)0 )
				{
					returnValue = WorkerImports.WrkrIsElementPasteAvailable( this.NotateId, out Avail );
					if ( returnValue != 0 )
						ErrorHandler.HandleNotateError(returnValue);
				}
				else
					ErrorHandler.HandleNotateError(NotateXpressResult.Error_ObjectNotConnected);
				return Avail;
			}
		}
		#endregion

		#region public functions...
		/// <summary>
		/// Pairs with NextSelected. The worker returns an element id, which is mapped to a wrapper
		/// already in this list; an id that no wrapper holds yields null.
		/// </summary>
		public Element FirstSelected()
		{
			if ( this.NotateId != (System.IntPtr)0 )
			{
				int retVal, element;

				retVal = WorkerImports.WrkrPrgGetFirstSelected( this.NotateId, this.LayerId, out element );
				if ( retVal != 0 )	
					ErrorHandler.HandleNotateError (retVal);

				// Calling FindElementID to match the reference for the child class
				return ( this.FindElementID(element) );
			}

			// Reached only when not connected; null is returned if the handler does not throw.
			ErrorHandler.HandleNotateError(NotateXpressResult.Error_ObjectNotConnected);
			return (null);
		}

		/// <summary>
		/// Same mapping as FirstSelected for the worker's next selected id; an id with no matching
		/// wrapper in this list yields null.
		/// </summary>
		public Element NextSelected()
		{
			if ( this.NotateId != (System.IntPtr)0 )
			{
				int retVal, element;
				retVal = WorkerImports.WrkrPrgGetNextSelected( this.NotateId, this.LayerId, out element );
				if ( retVal != 0 )	
					ErrorHandler.HandleNotateError (retVal);


				return( this.FindElementID( element ) );	
			}

			ErrorHandler.HandleNotateError(NotateXpressResult.Error_ObjectNotConnected);
			return (null);
		}

		/// <summary>
		/// Deletes the selected elements in the worker only; the managed list is not changed here.
		/// </summary>
		public void DeleteSelected()
		{
			if ( this.NotateId != (System.IntPtr)0 )
			{
				int i = WorkerImports.WrkrDeleteElementSelected( this.NotateId, this.LayerId );
				if ( i != 0 )
					ErrorHandler.HandleNotateError (i);
			}
			else
				ErrorHandler.HandleNotateError(NotateXpressResult.Error_ObjectNotConnected);	
		}


		/// <summary>
		/// Cut, Copy, Paste, BringToFront, SendToBack, Reverse and SelectAll all follow one
		/// pattern: forward to the worker with this layer's ids and pass any nonzero code to
		/// ErrorHandler. None of them update the managed list.
		/// </summary>
		public void Cut()
		{
		
			if ( this.NotateId != (System.IntPtr)0 )
			{
				int i = WorkerImports.WrkrCutElement( this.NotateId, this.LayerId );
				if ( i != 0 )
					ErrorHandler.HandleNotateError (i);
			}
			else
				ErrorHandler.HandleNotateError(NotateXpressResult.Error_ObjectNotConnected);
		}

		public void Copy()
		{
		
			if ( this.NotateId != (System.IntPtr)0 )
			{
				int i = WorkerImports.WrkrCopyElement( this.NotateId, this.LayerId );
				if ( i != 0 )
					ErrorHandler.HandleNotateError (i);
			}
			else
				ErrorHandler.HandleNotateError(NotateXpressResult.Error_ObjectNotConnected);
		}


		/// <summary>
		/// No wrapper is added to this list for anything the paste creates.
		/// </summary>
		public void Paste()
		{
		
			if ( this.NotateId != (System.IntPtr)0 )
			{
				int i = WorkerImports.WrkrPasteElement( this.NotateId, this.LayerId );
				if ( i != 0 )
					ErrorHandler.HandleNotateError (i);
			}
			else
				ErrorHandler.HandleNotateError(NotateXpressResult.Error_ObjectNotConnected);
		}

		public void BringToFront()
		{
		
			if ( this.NotateId != (System.IntPtr)0 )
			{
				int i = WorkerImports.WrkrBringToFrontElement( this.NotateId, this.LayerId );
				if ( i != 0 )
					ErrorHandler.HandleNotateError (i);
			}
			else
				ErrorHandler.HandleNotateError(NotateXpressResult.Error_ObjectNotConnected);
		}

		public void SendToBack()
		{
		
			if ( this.NotateId != (System.IntPtr)0 )
			{
				int i = WorkerImports.WrkrSendToBackElement( this.NotateId, this.LayerId );
				if ( i != 0 )
					ErrorHandler.HandleNotateError (i);
			}
			else
				ErrorHandler.HandleNotateError(NotateXpressResult.Error_ObjectNotConnected);
		}

		public void Reverse()
		{
		
			if ( this.NotateId != (System.IntPtr)0 )
			{
				int i = WorkerImports.WrkrReverse( this.NotateId, this.LayerId );
				if ( i != 0 )
					ErrorHandler.HandleNotateError (i);
			}
			else
				ErrorHandler.HandleNotateError(NotateXpressResult.Error_ObjectNotConnected);
		}

		/// <summary>
		/// The flag is passed to the worker unchanged.
		/// </summary>
		public void SelectAll(bool selection)
		{
		
			if ( this.NotateId != (System.IntPtr)0 )
			{
				int i = WorkerImports.WrkrPrgSelectAll( this.NotateId, this.LayerId, selection );
				if ( i != 0 )
					ErrorHandler.HandleNotateError (i);
			}
			else
				ErrorHandler.HandleNotateError(NotateXpressResult.Error_ObjectNotConnected);
		}
		#endregion

		#region private functions...
		/// <summary>
		/// Pushes the managed element's common state to a newly created worker element. ElementId
		/// must already be set, which AddInsertElement does just before calling this.
		/// </summary>
		private void SetElement (Element element) 
		{
			int returnValue;
			int lclType;

			// Because is also matches subclasses, a tool type that derives from one tested earlier
			// gets the earlier code, and any unlisted type falls through to the button code.
			if ( element is RectangleTool )
				lclType = (int)ElementType.AnnRectType;
			else if ( element is FreeHandTool )
				lclType = (int)ElementType.AnnFreehandType;
			else if ( element is LineTool )
				lclType = (int)ElementType.AnnLineType;
			else if ( element is PolyLineTool )
				lclType = (int)ElementType.AnnPolylineType;
			else if ( element is PolygonTool )
				lclType = (int)ElementType.AnnPolygonType;
			else if ( element is EllipseTool )
				lclType = (int)ElementType.AnnEllipseType;
			else if ( element is StampTool )
				lclType = (int)ElementType.AnnStampType;
			else if ( element is TextTool )
				lclType = (int)ElementType.AnnTextType;
			else if ( element is ImageTool )
				lclType = (int)ElementType.AnnImageType;
			else if ( element is ButtonTool )
				lclType = (int)ElementType.AnnButtonType;
			else if ( element is RulerTool )
				lclType = (int)ElementType.AnnRulerType;
			else if ( element is ProtractorTool )
				lclType = (int)ElementType.AnnProtractorType;
			else if ( element is BlockHighlightTool )
				lclType = (int)ElementType.AnnHighlightType;
			else if ( element is NoteTool )
				lclType = (int)ElementType.AnnNoteType;
			else
				lclType = (int)ElementType.AnnButtonType;

			// Attribute 0x80 receives the type code chosen above.
			returnValue = WorkerImports.WrkrPrgSetElementAttributeLong( this.NotateId, element.ElementId, 0x80, (ulong)lclType );
			if ( returnValue != 0 )
				ErrorHandler.HandleNotateError(returnValue);

			// The worker takes edge coordinates, not a size: Rectangle(10, 20, 30, 40) is sent as
			// 10, 20, 40, 60.
			Rectangle imageBounds = element.BoundingRectangle;
			// Set the bounding rect
			returnValue = WorkerImports.WrkrElementSetBoundingRect( this.NotateId, element.ElementId, imageBounds.Left, imageBounds.Top, imageBounds.Right, imageBounds.Bottom );
			if ( returnValue != 0 )
				ErrorHandler.HandleNotateError(returnValue);			

			// Each flag and user field is sent separately; a failure goes to ErrorHandler and, if
			// that returns, the remaining attributes are still sent.
			returnValue = WorkerImports.WrkrPrgSetElementAttributeBool( this.NotateId, element.ElementId, (int)NotateXpressAttribId.Locked, element.Locked );
			if ( returnValue != 0 )
				ErrorHandler.HandleNotateError(returnValue);			

			returnValue = WorkerImports.WrkrPrgSetElementAttributeBool( this.NotateId, element.ElementId, (int)NotateXpressAttribId.Visible, element.Visible );
			if ( returnValue != 0 )
				ErrorHandler.HandleNotateError(returnValue);			

			returnValue = WorkerImports.WrkrPrgSetElementAttributeBool( this.NotateId, element.ElementId, (int)NotateXpressAttribId.ShowHandles, element.ShowHandles );
			if ( returnValue != 0 )
				ErrorHandler.HandleNotateError(returnValue);			

			returnValue = WorkerImports.WrkrPrgSetElementAttributeBool( this.NotateId, element.ElementId, (int)NotateXpressAttribId.Moveable, element.Moveable );
			if ( returnValue != 0 )
				ErrorHandler.HandleNotateError(returnValue);			

			returnValue = WorkerImports.WrkrPrgSetElementAttributeBool( this.NotateId, element.ElementId, (int)NotateXpressAttribId.Selected, element.Selected );
			if ( returnValue != 0 )
				ErrorHandler.HandleNotateError(returnValue);			

			returnValue = WorkerImports.WrkrPrgSetElementAttributeBool( this.NotateId, element.ElementId, (int)NotateXpressAttribId.Resizeable, element.Sizeable );
			if ( returnValue != 0 )
				ErrorHandler.HandleNotateError(returnValue);			

			returnValue = WorkerImports.WrkrPrgSetElementAttributeBool( this.NotateId, element.ElementId, (int)NotateXpressAttribId.Fixed, element.Fixed );
			if ( returnValue != 0 )
				ErrorHandler.HandleNotateError(returnValue);			

			returnValue = WorkerImports.WrkrPrgSetElementAttributeLong( this.NotateId, element.ElementId, (int)NotateXpressAttribId.UserLong, (ulong)element.UserLong );
			if ( returnValue != 0 )
				ErrorHandler.HandleNotateError(returnValue);			
			
			returnValue = WorkerImports.WrkrPrgSetElementAttributeString( this.NotateId, element.ElementId, (int)NotateXpressAttribId.UserString, element.UserString );
			if ( returnValue != 0 )
				ErrorHandler.HandleNotateError(returnValue);					

			returnValue = WorkerImports.WrkrPrgSetElementAttributeString( this.NotateId, element.ElementId, (int)NotateXpressAttribId.ToolTipText, element.ToolTipText );
			if ( returnValue != 0 )
				ErrorHandler.HandleNotateError(returnValue);			

			// Handle user data items
			string UserName;
			// Copies the element's user data pairs by walking UserDataFindFirst and then
			// UserDataFindNext; an ItemNotFoundException ends the walk and becomes an empty name.
			string UserData;
			try
			{
				UserData = element.UserDataFindFirst (out UserName);
			}
			catch (ItemNotFoundException)
			{
				UserName = "";
				UserData = "";
			}

			// An empty name stops the copy, so any pairs after an empty-named entry are not sent.
			if ( UserName.Length > 0 )		// only at start of collection iteration 
			{
				returnValue = WorkerImports.WrkrElementUserDataAdd( this.NotateId, element.ElementId, UserName, UserData );
				if ( returnValue != 0 )
					ErrorHandler.HandleNotateError( returnValue );

				try
				{
					UserData = element.UserDataFindNext (out UserName);
				}
				catch (ItemNotFoundException)
				{
					UserName = "";
					UserData = "";
				}
				// Repeats until FindNext runs out or yields an empty name, adding each pair to the
				// worker in the order found.
				while ( UserName.Length > 0 )	// go till the end
				{
					returnValue = WorkerImports.WrkrElementUserDataAdd( this.NotateId, element.ElementId, UserName, UserData );
					if ( returnValue != 0 )
						ErrorHandler.HandleNotateError(returnValue);

					try
					{
						UserData = element.UserDataFindNext (out UserName);
					}
					catch (ItemNotFoundException)
					{
						UserName = "";
						UserData = "";
					}
				}
			}
		}

		/// <summary>
		/// Builds a wrapper for an element that already exists in the worker under id Data, with
		/// nothing created natively. The wrapper takes this collection's handle but the given
		/// layer's id and Elements list, so it can land in a collection other than this one.
		/// </summary>
		internal void CreateAnElementEC ( int AnnType, Layer AnnEventCurrentLayer, int Data )
		{
			// Each case runs the same five steps for its tool type; an unknown type code adds
			// nothing.
			switch (AnnType)
			{
				case (int)ElementType.AnnTextType:   // text
					TextTool textCreated = new TextTool();
					textCreated.SetNotateID(this.NotateId);
					textCreated.SetLayerID(AnnEventCurrentLayer.LayerID);
					textCreated.SetElementID(Data);
					textCreated.SetParent(AnnEventCurrentLayer.Elements);
					AnnEventCurrentLayer.Elements.AddInternal(textCreated);
					break;				
				
				case (int)ElementType.AnnRectType:   // rectangle
					RectangleTool rectangleCreated = new RectangleTool();
					rectangleCreated.SetNotateID(this.NotateId);
					rectangleCreated.SetLayerID(AnnEventCurrentLayer.LayerID);
					rectangleCreated.SetElementID(Data);
					rectangleCreated.SetParent(AnnEventCurrentLayer.Elements);
					AnnEventCurrentLayer.Elements.AddInternal(rectangleCreated);
					break;						

				case (int)ElementType.AnnEllipseType:	// ellipse
					EllipseTool ellipseCreated = new EllipseTool();
					ellipseCreated.SetNotateID(this.NotateId);
					ellipseCreated.SetLayerID(AnnEventCurrentLayer.LayerID);
					ellipseCreated.SetElementID(Data);
					ellipseCreated.SetParent(AnnEventCurrentLayer.Elements);
					AnnEventCurrentLayer.Elements.AddInternal(ellipseCreated);
					break;

				case (int)ElementType.AnnPolygonType:	// polygon
					PolygonTool polygonCreated = new PolygonTool();
					polygonCreated.SetNotateID(this.NotateId);
					polygonCreated.SetLayerID(AnnEventCurrentLayer.LayerID);
					polygonCreated.SetElementID(Data);
					polygonCreated.SetParent(AnnEventCurrentLayer.Elements);
					AnnEventCurrentLayer.Elements.AddInternal(polygonCreated);
					break;

				case (int)ElementType.AnnPolylineType:	// polyline
					PolyLineTool polylineCreated = new PolyLineTool();
					polylineCreated.SetNotateID(this.NotateId);
					polylineCreated.SetLayerID(AnnEventCurrentLayer.LayerID);
					polylineCreated.SetElementID(Data);
					polylineCreated.SetParent(AnnEventCurrentLayer.Elements);
					AnnEventCurrentLayer.Elements.AddInternal(polylineCreated);
					break;

				case (int)ElementType.AnnLineType:	// line
					LineTool lineCreated = new LineTool();
					lineCreated.SetNotateID(this.NotateId);
					lineCreated.SetLayerID(AnnEventCurrentLayer.LayerID);
					lineCreated.SetElementID(Data);
					lineCreated.SetParent(AnnEventCurrentLayer.Elements);
					AnnEventCurrentLayer.Elements.AddInternal(lineCreated);
					break;
				
				case (int)ElementType.AnnFreehandType:   // freehand
					FreeHandTool freehandCreated = new FreeHandTool();
					freehandCreated.SetNotateID(this.NotateId);
					freehandCreated.SetLayerID(AnnEventCurrentLayer.LayerID);
					freehandCreated.SetElementID(Data);
					freehandCreated.SetParent(AnnEventCurrentLayer.Elements);
					AnnEventCurrentLayer.Elements.AddInternal(freehandCreated);
					break;						

				case (int)ElementType.AnnStampType:	// stamp
					StampTool stampCreated = new StampTool();
					stampCreated.SetNotateID(this.NotateId);
					stampCreated.SetLayerID(AnnEventCurrentLayer.LayerID);
					stampCreated.SetElementID(Data);
					stampCreated.SetParent(AnnEventCurrentLayer.Elements);
					AnnEventCurrentLayer.Elements.AddInternal(stampCreated);
					break;
			
				case (int)ElementType.AnnImageType:	// image
					ImageTool imageCreated = new ImageTool();
					imageCreated.SetNotateID(this.NotateId);
					imageCreated.SetLayerID(AnnEventCurrentLayer.LayerID);
					imageCreated.SetElementID(Data);
					imageCreated.SetParent(AnnEventCurrentLayer.Elements);
					AnnEventCurrentLayer.Elements.AddInternal(imageCreated);
					break;

				// The button code is also SetElement's fallback, so unlisted tool types come back
				// here as ButtonTool.
				case (int)ElementType.AnnButtonType:	// Linked Object (OLE) or Button
					ButtonTool buttonCreated = new ButtonTool();
					buttonCreated.SetNotateID(this.NotateId);
					buttonCreated.SetLayerID(AnnEventCurrentLayer.LayerID);
					buttonCreated.SetElementID(Data);
					buttonCreated.SetParent(AnnEventCurrentLayer.Elements);
					AnnEventCurrentLayer.Elements.AddInternal(buttonCreated);
					break;

				case (int)ElementType.AnnRulerType:	// Ruler
					RulerTool rulerCreated = new RulerTool();
					rulerCreated.SetNotateID(this.NotateId);
					rulerCreated.SetLayerID(AnnEventCurrentLayer.LayerID);
					rulerCreated.SetElementID(Data);
					rulerCreated.SetParent(AnnEventCurrentLayer.Elements);
					AnnEventCurrentLayer.Elements.AddInternal(rulerCreated);
					break;				

				case (int)ElementType.AnnProtractorType:	// Protractor
					ProtractorTool protractorCreated = new ProtractorTool();
					protractorCreated.SetNotateID(this.NotateId);
					protractorCreated.SetLayerID(AnnEventCurrentLayer.LayerID);
					protractorCreated.SetElementID(Data);
					protractorCreated.SetParent(AnnEventCurrentLayer.Elements);
					AnnEventCurrentLayer.Elements.AddInternal(protractorCreated);
					break;

				case (int)ElementType.AnnHighlightType:	// BlockHighlight
					BlockHighlightTool blockHighlightCreated = new BlockHighlightTool();
					blockHighlightCreated.SetNotateID(this.NotateId);
					blockHighlightCreated.SetLayerID(AnnEventCurrentLayer.LayerID);
					blockHighlightCreated.SetElementID(Data);
					blockHighlightCreated.SetParent(AnnEventCurrentLayer.Elements);
					AnnEventCurrentLayer.Elements.AddInternal(blockHighlightCreated);
					break;

				case (int)ElementType.AnnNoteType:  // Note
					NoteTool noteCreated = new NoteTool();
					noteCreated.SetNotateID(this.NotateId);
					noteCreated.SetLayerID(AnnEventCurrentLayer.LayerID);
					noteCreated.SetElementID(Data);
					noteCreated.SetParent(AnnEventCurrentLayer.Elements);
					AnnEventCurrentLayer.Elements.AddInternal(noteCreated);
					break;

				default:	// Shouldn't happen
					break;

			} // switch
		} // CreateAnElement

		/// <summary>
		/// Rebuilds wrappers from the worker's items for this layer, walking GetFirstItem and
		/// GetNextItem until the id is zero. Each wrapper goes into Parent.Elements through
		/// CreateAnElementEC, so Parent, NotateId and LayerId must be set first; existing entries
		/// are not cleared here.
		/// </summary>
		internal void Reload( Layer ParentLayer )
		{
			int retVal, tempElementID;

			// Get first ID in level
			retVal = WorkerImports.WrkrPrgGetFirstItem( this.NotateId, this.LayerId, out tempElementID );
			if ( retVal != 0 )
				ErrorHandler.HandleNotateError(retVal);
			
			while ( tempElementID != 0 )
			{
				long ElementType;

				// The item's type code decides which wrapper class CreateAnElementEC builds.
				WorkerImports.WrkrGetObjectAttributeLong( this.NotateId, this.LayerId, tempElementID, (int)NotateTrait.Type, out ElementType );
				this.CreateAnElementEC ( (int)ElementType, this.Parent, tempElementID );	// Create an element, add to list

				// Get next
				retVal = WorkerImports.WrkrPrgGetNextItem( this.NotateId, this.LayerId, out tempElementID );
				if ( retVal != 0 )
					ErrorHandler.HandleNotateError(retVal);

			}
		}
		#endregion



		#region Collection functions...
		/***************************************************
			Collection information functions
		***************************************************/

		internal Element FindElementID(int MatchElementID)
		{
			// Linear search for the first wrapper with a matching ElementId, returning null when
			// none matches; FirstSelected and NextSelected return that null.
			int i;
			int total = this.Count;

			for(i=0; i<total; i++)
				if ( this[i].ElementId == MatchElementID )
					return this[i];

			return ( null );
		}


		/// <summary>
		/// Same search, returning the list index or -1; Add uses it to detect an id that is already
		/// held.
		/// </summary>
		internal int FindElementListID(int MatchElementID)
		{
			int i;
			int total = this.Count;

			for(i=0; i<total; i++)
				if ( this[i].ElementId == MatchElementID )
					return i;

			return (-1);
		}


		/// <summary>
		/// Removes the element from its group's member list, deletes it in the worker using the
		/// element's own LayerId, then clears its ids and calls a public Dispose if its type has
		/// one. Returns false only on worker failure, before any id is cleared; the wrapper is not
		/// taken out of this list here.
		/// </summary>
		internal bool RemoveElement( Element element )
		{
			int returnValue;
			int i;
			int n;

			// Only the first group with a matching GroupId is searched, and only the first
			// matching entry in it is removed, by index through RemoveNet.
			if (element.IsGroupMember == true)
			{
				int gTotal = this.Parent.Groups.Count;
				int eTotal;

				for (i=0; i < gTotal; i++)
					if ( this.Parent.Groups[i].GroupId == element.eGroupId )
					{
						eTotal = this.Parent.Groups[i].GroupElements.Count;						
						for (n=0; n < eTotal; n++)
							if ( this.Parent.Groups[i].GroupElements[n].ElementId == element.ElementId )
							{
								this.Parent.Groups[i].GroupElements.RemoveNet(n);
								break;
							}

						break;
					}
			}
			// Delete the element
			returnValue = WorkerImports.WrkrPrgDeleteItem( this.NotateId, element.LayerId, element.ElementId );
			if ( returnValue != 0 )
			{
				ErrorHandler.HandleNotateError(returnValue);
				return (false);
			}
			
			element.ClearNotateID();
			element.ClearLayerID();
			element.ClearElementID();

			// Dispose is looked up by name through reflection; if the type has no such method, the
			// wrapper is left as it is.
			Type t = element.GetType();
			MethodInfo m = t.GetMethod("Dispose");
			if (m != null)
				m.Invoke(element, null);

			return ( true );

		}
		#endregion
		#region Collection methods...
		/***************************************************
			Collection methods
		***************************************************/
		public int Add(Element element)
		{
			// Creates the element in the worker first, then stores it. If a wrapper with the
			// resulting id is already listed, its index is returned and the new wrapper is not
			// added; otherwise List.Add stores it, which runs OnValidate. Worker failure ends in
			// ArgumentException if the handler returns.
			int i;
			if ( AddInsertElement(element) == true )
			{
				i = FindElementListID ( element.ElementId );
				if ( i >= 0 )
				{
					// The unlisted element takes the listed wrapper's parent.
					element.SetParent( this[i].lclParent );
					return i;
				}
				else
					return List.Add(element);
			}
			else
			{
				string message = string.Format(CultureInfo.CurrentUICulture, "Could not add/insert element ");
				throw new ArgumentException(message);
			}
		}

		/// <summary>
		/// Stores a wrapper with no worker call, for elements the worker already holds.
		/// </summary>
		internal int AddInternal(Element element)
		{
			return List.Add(element);
		}

		/// <summary>
		/// Order matters. The ids are set before SetElement and SetSpecificElement read ElementId,
		/// and every attribute is pushed before WrkrElementLayerAppend, which returns a second id
		/// into newElement. The first worker element is then destroyed and the wrapper switched to
		/// the appended id. On a failure part-way, false is returned and the element keeps the ids
		/// set so far.
		/// </summary>
		internal bool AddInsertElement(Element element)
		{
			int	returnValue;
			int newElement;

			returnValue = WorkerImports.WrkrElementCreate( this.NotateId, out newElement );
			if ( returnValue != 0 )
			{
				ErrorHandler.HandleNotateError(returnValue);
				return (false);
			}

			element.SetLayerID(this.LayerId);
			element.SetElementID( newElement );
			SetElement (element);
			element.SetSpecificElement( this.NotateId );
			element.SetNotateID(this.NotateId);
			element.SetParent(this);

			returnValue = WorkerImports.WrkrElementLayerAppend( this.NotateId, element.LayerId, element.ElementId, out newElement );
			if ( returnValue != 0 )
			{
				ErrorHandler.HandleNotateError(returnValue);
				return (false);
			}

			// Now destroy the original, duplicated element
			returnValue = WorkerImports.WrkrElementDestroy( this.NotateId, element.ElementId );
			if ( returnValue != 0 )
			{
				ErrorHandler.HandleNotateError (returnValue);
				return (false);
			}

			// From here ElementId is the id the layer holds, which FindElementListID in Add
			// compares against.
			element.SetElementID ( newElement );

			return ( true );
		}

		/// <summary>
		/// Both accessors reject indexes outside 0 to Count-1 with ArgumentOutOfRangeException. The
		/// setter only replaces the list entry, through OnValidate, with no worker call.
		/// </summary>
		public Element this[int index] 
		{
			get 
			{
				if (index > Count-1 || index < 0) 
				{
					string message = string.Format(CultureInfo.CurrentUICulture, "Bad index: {0:d}", index);
					throw new ArgumentOutOfRangeException(message);
				}
				return ((Element)List[index]);
			}
			set 
			{
				if (index > Count-1 || index < 0) 
				{
					string message = string.Format(CultureInfo.CurrentUICulture, "Bad index: {0:d}", index);
					throw new ArgumentOutOfRangeException(message);
				}
				List[index] = value;

			}
		}

		/// <summary>
		/// Checks the index, then hands the element to RemoveElement so the worker deletes it and
		/// the wrapper is disposed.
		/// </summary>
		public void RemoveAt(int index)
		{
			if (index > Count-1 || index < 0) 
			{
				string message = string.Format(CultureInfo.CurrentUICulture, "Bad index: {0:d}", index);
				throw new ArgumentOutOfRangeException(message);
			}
			RemoveElement ( this[index] );	// so the Notate component is aware of the deletion
		}

		/// <summary>
		/// Hides CollectionBase.Clear with new, so a call through a CollectionBase reference runs
		/// the base version and skips worker deletion.
		/// </summary>
		public new void Clear()
		{
			int i, total;
			total = this.Count;

			// Removes from the last index down so each index still points at an element when it is
			// reached; the single-element case does the same as the loop.
			switch (total)
			{
				case 0:
					break;
				case 1:
					this.RemoveAt(0);
					break;
				default:
					for ( i=total; i > 0; i--)
						this.RemoveAt(i-1);
					break;
			}

			// This base call is what empties the managed list after the worker deletions.
			base.Clear();
		}

		/// <summary>
		/// Detaches and disposes every wrapper, from the end backwards, and drops it from the list
		/// without asking the worker to delete anything.
		/// </summary>
		internal void ClearInternal()
		{
			int		i;
			int		total = this.Count;

			for (i=total; i>0; i--)					// clear up before removing from list 
			{
				(List[i-1] as Element).ClearNotateID();
				(List[i-1] as Element).ClearLayerID();
				(List[i-1] as Element).ClearElementID();
				Type t = (List[i-1] as Element).GetType();
				MethodInfo m = t.GetMethod("Dispose");
				if (m != null)
					m.Invoke((List[i-1] as Element), null);
				List.RemoveAt(i-1);
			}
			base.Clear();					// formality
		}

		/// <summary>
		/// An index above Count is ignored without error. Otherwise the element is created in the
		/// worker as in Add and placed at index in the managed list, while on the worker side it is
		/// still appended to the layer.
		/// </summary>
		public void Insert(int index, Element element)
		{
			int total = this.Count;
			
			if (index <= total)
			{
				if ( AddInsertElement(element) == true )
					List.Insert(index, element);
				else
				{
					string message = string.Format(CultureInfo.CurrentUICulture, "Could not add/insert element ");
					throw new ArgumentException(message);
				}
			}
		}

		/// <summary>
		/// Finds the first entry equal by == and removes it through RemoveAt, including worker
		/// deletion; an element that is not listed is ignored.
		/// </summary>
		public void Remove(Element element)
		{
			int i;
			int total = this.Count;

			for(i=0; i<total; i++)
				if ( this[i] == element )
					break;

			if ( i<total )
				this.RemoveAt( i );
		}

		/// <summary>
		/// Managed-only counterpart of Remove: clears the element's ids, disposes it and drops the
		/// list entry, with no worker deletion.
		/// </summary>
		internal void RemoveInternal(Element element)
		{
			int i;
			int total = this.Count;

			for(i=0; i<total; i++)
				if ( this[i] == element )
					break;

			if ( i<total )
			{
				if (i > Count-1 || i < 0) 
				{
					string message = string.Format(CultureInfo.CurrentUICulture, "Bad index: {0:d}", i);
					throw new ArgumentOutOfRangeException(message);
				}
				element.ClearNotateID();
				element.ClearLayerID();
				element.ClearElementID();
				Type t = element.GetType();
				MethodInfo m = t.GetMethod("Dispose");
				if (m != null)
					m.Invoke(element, null);
				List.RemoveAt(i);

			}
		}

		/// <summary>
		/// Compares with == like Remove, while IndexOf below uses List.IndexOf, which compares with
		/// Equals.
		/// </summary>
		public bool Contains(Element element)
		{
			int i;
			int total = this.Count;

			for(i=0; i<total; i++)
				if ( this[i] == element )
					return true;

			return false;
		}

		public void CopyTo(Element[] array, int index) 
		{
			List.CopyTo(array, index);
		}

		public int IndexOf(Element value) 
		{
			return List.IndexOf(value);
		}

		#endregion
		#region Collection Events...
		/***************************************************
			Collection Events
		***************************************************/
		protected override void OnValidate(Object value) 
		{
            // CollectionBase calls this for values that pass through List, as in Add, Insert and
            // the indexer setter; anything that is not an Element is rejected with the message
            // stored under BadDocValue.
            ResourceManager rm = new ResourceManager("en-US", Assembly.GetExecutingAssembly());
			if (!(value is Element)) 
                throw new ArgumentException(rm.GetString("BadDocValue",CultureInfo.CurrentUICulture), "value");
		}
        #endregion

        #region IDisposable
        
        /// <summary>
        /// Runs the removal loop once, and tells the runtime not to finalize this object.
        /// </summary>
        public void Dispose( )
        {
            Dispose( true ); 
            GC.SuppressFinalize( this );
        }

        private void Dispose( bool disposing )
        {
            if( !this.disposed )
            {
                // If disposing equals true, dispose all managed 
                // and unmanaged resources.
                if( disposing )
                {
                    // Each index from 0 while below Count goes to RemoveAt, so every element
                    // reached is deleted in the worker.
                    for (int i = 0; i < this.Count; i++)
                        this.RemoveAt(i);
                }
            }
            disposed = true;         
        }
        #endregion
    }
}
