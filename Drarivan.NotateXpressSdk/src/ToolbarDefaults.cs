/*
 * Groups the toolbar-wide settings and one defaults object for each annotation tool, and keeps all
 * of them tied to the same NotateXpress instance. The owner calls SetNotateID to attach and
 * ClearNotateID to detach; both update the local NotateId and then forward to each of the fourteen
 * per-tool objects. The toolbar properties treat a zero NotateId as not connected and report
 * Error_ObjectNotConnected instead of calling the worker. Replacing a per-tool object through its
 * property immediately gives the new object the current id, so callers can swap these objects
 * before or after attaching.
 */
using System;
using System.Runtime.CompilerServices;
using Drarivan.Common;

namespace Drarivan.NotateXpressSdk
{
	public class ToolbarDefaults 
	{
		/// <summary>
		/// One defaults object per tool, all created by the constructor and all updated together by
		/// SetNotateID and ClearNotateID.
		/// </summary>
		private StampToolbarDefaults				lclStampToolbarDefaults;
		private TextToolbarDefaults					lclTextToolbarDefaults;
		private ButtonToolbarDefaults				lclButtonToolbarDefaults;
		private ImageToolbarDefaults				lclImageToolbarDefaults;
		private LineToolbarDefaults					lclLineToolbarDefaults;
		private FreehandToolbarDefaults				lclFreehandToolbarDefaults;
		private PolyLineToolbarDefaults				lclPolyLineToolbarDefaults;
		private PolygonToolbarDefaults				lclPolygonToolbarDefaults;
		private RectangleToolbarDefaults			lclRectangleToolbarDefaults;
		private EllipseToolbarDefaults				lclEllipseToolbarDefaults;
		private RulerToolbarDefaults				lclRulerToolbarDefaults;
		private ProtractorToolbarDefaults			lclProtractorToolbarDefaults;
		private BlockHighlightToolbarDefaults		lclBlockHighlightToolbarDefaults;
		private NoteToolbarDefaults					lclNoteToolbarDefaults;

		/// <summary>
		/// IntPtr.Zero means not attached; each toolbar property tests this field instead of a
		/// Connected flag.
		/// </summary>
		internal IntPtr NotateId = System.IntPtr.Zero;
		
		/// <summary>
		/// Creates every per-tool object up front, so the getters below return a non-null object
		/// even before any id has been set; the new objects start detached until SetNotateID runs.
		/// </summary>
		public ToolbarDefaults()
		{
			lclStampToolbarDefaults			= new StampToolbarDefaults();
			lclTextToolbarDefaults			= new TextToolbarDefaults();
			lclButtonToolbarDefaults		= new ButtonToolbarDefaults();
			lclImageToolbarDefaults			= new ImageToolbarDefaults();
			lclLineToolbarDefaults			= new LineToolbarDefaults();
			lclFreehandToolbarDefaults		= new FreehandToolbarDefaults();
			lclPolyLineToolbarDefaults		= new PolyLineToolbarDefaults();
			lclPolygonToolbarDefaults		= new PolygonToolbarDefaults();
			lclRectangleToolbarDefaults		= new RectangleToolbarDefaults();
			lclEllipseToolbarDefaults		= new EllipseToolbarDefaults();
			lclRulerToolbarDefaults			= new RulerToolbarDefaults();
			lclProtractorToolbarDefaults	= new ProtractorToolbarDefaults();
			lclBlockHighlightToolbarDefaults= new BlockHighlightToolbarDefaults();
			lclNoteToolbarDefaults			= new NoteToolbarDefaults();
		}

		/// <summary>
		/// Sets the current NotateXpress main window handle.
		/// </summary>
		/// <param name="NXID">The ID of the NotateXpress object</param>
		internal void SetNotateID(IntPtr NXID)
		{
			// Stores the id here first, then pushes it to each child, so the toolbar properties
			// and every per-tool object address the same NotateXpress instance.
			NotateId = NXID;
			lclStampToolbarDefaults.SetNotateID(NXID);
			lclTextToolbarDefaults.SetNotateID(NXID);
			lclButtonToolbarDefaults.SetNotateID(NXID);
			lclImageToolbarDefaults.SetNotateID(NXID);
			lclLineToolbarDefaults.SetNotateID(NXID);
			lclFreehandToolbarDefaults.SetNotateID(NXID);
			lclPolyLineToolbarDefaults.SetNotateID(NXID);
			lclPolygonToolbarDefaults.SetNotateID(NXID);
			lclRectangleToolbarDefaults.SetNotateID(NXID);
			lclEllipseToolbarDefaults.SetNotateID(NXID);
			lclRulerToolbarDefaults.SetNotateID(NXID);
			lclProtractorToolbarDefaults.SetNotateID(NXID);
			lclBlockHighlightToolbarDefaults.SetNotateID(NXID);
			lclNoteToolbarDefaults.SetNotateID(NXID);
		}

		/// <summary>
		/// Clears the current NotateXpress main window handle.
		/// </summary>
		internal void ClearNotateID()
		{
			// Resets the local id and each child's id, after which every toolbar property here
			// reports Error_ObjectNotConnected instead of reaching the worker.
			NotateId = System.IntPtr.Zero;
			lclStampToolbarDefaults.ClearNotateID();
			lclTextToolbarDefaults.ClearNotateID();
			lclButtonToolbarDefaults.ClearNotateID();
			lclImageToolbarDefaults.ClearNotateID();
			lclLineToolbarDefaults.ClearNotateID();
			lclFreehandToolbarDefaults.ClearNotateID();
			lclPolyLineToolbarDefaults.ClearNotateID();
			lclPolygonToolbarDefaults.ClearNotateID();
			lclRectangleToolbarDefaults.ClearNotateID();
			lclEllipseToolbarDefaults.ClearNotateID();
			lclRulerToolbarDefaults.ClearNotateID();
			lclProtractorToolbarDefaults.ClearNotateID();
			lclBlockHighlightToolbarDefaults.ClearNotateID();
			lclNoteToolbarDefaults.ClearNotateID();
		}

		/// <summary>
		/// Retrieves/Sets the height of the toolbar
		/// </summary>
		public int ToolbarHeight
		{	
			// Returns whatever the worker wrote into lret even when err is nonzero, provided the
			// error handler returns; when disconnected the getter returns 0 under the same
			// condition.
			get
			{
				if (NotateId != System.IntPtr.Zero)
				{
					int err, lret;
					err = WorkerImports.WrkrGetToolbarHeight(NotateId, out lret);
					if (err != 0)
					{
						ErrorHandler.HandleNotateError(err);
					}
					return lret;
				}
				else
				{
					ErrorHandler.HandleNotateError(NotateXpressResult.Error_ObjectNotConnected);
					return 0;
				}
			}
			// The value is passed to the worker unchanged; any range limits on the height are
			// applied there, not here.
			set
			{
				if (NotateId != System.IntPtr.Zero)
				{
					int err;
					err = WorkerImports.WrkrSetToolbarHeight(NotateId, value);
					if (err != 0)
					{
						ErrorHandler.HandleNotateError(err);
					}
				}
				else
				{
					ErrorHandler.HandleNotateError(NotateXpressResult.Error_ObjectNotConnected);
				}
			}
		}

		/// <summary>
		/// Retrieves/Sets the width of the toolbar
		/// </summary>
		public int ToolbarWidth
		{	
			// Same pattern as ToolbarHeight, using the worker's width calls and the same 0
			// fallback when disconnected.
			get
			{
				if (NotateId != System.IntPtr.Zero)
				{
					int err, lret;
					err= WorkerImports.WrkrGetToolbarWidth(NotateId, out lret);
					if (err != 0)
					{
						ErrorHandler.HandleNotateError(err);
					}
					return lret;
				}
				else
				{
					ErrorHandler.HandleNotateError(NotateXpressResult.Error_ObjectNotConnected);
					return 0;
				}
			}
			set
			{
				if (NotateId != System.IntPtr.Zero)
				{
					int err;
					err = WorkerImports.WrkrSetToolbarWidth(NotateId, value);
					if (err != 0)
					{
						ErrorHandler.HandleNotateError(err);
					}
				}
				else
				{
					ErrorHandler.HandleNotateError(NotateXpressResult.Error_ObjectNotConnected);
				}
			}
		}

		/// <summary>
		/// Retrieves/Sets whether the toolbar is activated
		/// </summary>
		public bool ToolbarActivated
		{	
			// Same pattern with a bool result; false is returned when disconnected and the error
			// handler returns.
			get
			{
				if (NotateId != System.IntPtr.Zero)
				{
					int err;
					bool lret;
					err = WorkerImports.WrkrGetToolbarActivated(NotateId, out lret);
					if (err != 0)
					{
						ErrorHandler.HandleNotateError(err);
					}
					return lret;
				}
				else
				{
					ErrorHandler.HandleNotateError(NotateXpressResult.Error_ObjectNotConnected);
					return false;
				}
			}
			set
			{
				if (NotateId != System.IntPtr.Zero)
				{
					int err;
					err = WorkerImports.WrkrSetToolbarActivated(NotateId, value);
					if (err != 0)
					{
						ErrorHandler.HandleNotateError(err);
					}
				}
				else
				{
					ErrorHandler.HandleNotateError(NotateXpressResult.Error_ObjectNotConnected);
				}
			}
		}

		/// <summary>
		/// Retrieves/Sets the size of tool icons
		/// </summary>
		public ToolbarIconSize ToolbarIconSize
		{
			// The worker exposes two separate flags rather than one size value. Two queries are
			// made and Large takes priority: large true wins even if small is also true, small
			// true alone gives Small, and both false means Medium.
			get
			{
				if (NotateId != System.IntPtr.Zero) {
					int		err;
					bool	lret;

					err=WorkerImports.WrkrGetLargeIcons(NotateId, out lret);
					if(err != 0)
						ErrorHandler.HandleNotateError(err);

					bool	sret;
					err=WorkerImports.WrkrGetSmallIcons(NotateId, out sret);
					if(err != 0)
						ErrorHandler.HandleNotateError(err);
					
					if(lret == true)
						return ToolbarIconSize.Large;
					if(sret == true)
						return ToolbarIconSize.Small;
					return ToolbarIconSize.Medium;
				} else {
					ErrorHandler.HandleNotateError(NotateXpressResult.Error_ObjectNotConnected);
					// The disconnected fallback is Large, unlike the Medium that two false flags
					// produce when connected.
					return ToolbarIconSize.Large;
				}
			}
			// Maps the enum onto the two flags and always writes both, so a previous Large or
			// Small setting is cleared: Medium sends false and false, Large sends true and false,
			// Small sends false and true.
			set
			{
				if (NotateId != System.IntPtr.Zero) {
					int		err;

					bool Large = false;
					bool Small = false;

					if(value == ToolbarIconSize.Large)
						Large = true;
					else if (value == ToolbarIconSize.Small)
						Small = true;
					
					err=WorkerImports.WrkrSetLargeIcons(NotateId, Large);
					if(err != 0)
						ErrorHandler.HandleNotateError(err);

					err=WorkerImports.WrkrSetSmallIcons(NotateId, Small);
					if (err != 0) 
						ErrorHandler.HandleNotateError(err);
				} else {
					ErrorHandler.HandleNotateError(NotateXpressResult.Error_ObjectNotConnected);
				}
			}
		}

		/// <summary>
		/// Retrieves the window handle of the toolbar
		/// </summary>
		public int ToolbarWindowHandle
		{
			// Returns the handle the worker reports as an int; 0 is returned when disconnected and
			// the error handler returns.
			get
			{
				if (NotateId != System.IntPtr.Zero)
				{
					int err, lret;
					err = WorkerImports.WrkrGetToolbarHwnd(NotateId, out lret);
					if (err != 0)
					{
						ErrorHandler.HandleNotateError(err);
					}
					return lret;
				}
				else
				{
					ErrorHandler.HandleNotateError(NotateXpressResult.Error_ObjectNotConnected);
					return 0;
				}
			}
			set { }
		}

		/// <summary>
		/// Sets the toolbar defaults for the Stamp tool
		/// </summary>
		public StampToolbarDefaults StampToolbarDefaults
		{	
			get { return lclStampToolbarDefaults; }
			// Each per-tool setter hands the new object the current id at once, so a replacement
			// is attached right away, or stays detached when NotateId is zero. A null value throws
			// NullReferenceException on the SetNotateID call, after the field has already been set
			// to null.
			set { lclStampToolbarDefaults = value; lclStampToolbarDefaults.SetNotateID(NotateId); }
		}

		/// <summary>
		/// Sets the toolbar defaults for the Text tool
		/// </summary>
		public TextToolbarDefaults TextToolbarDefaults
		{	
			get { return lclTextToolbarDefaults; }
			set { lclTextToolbarDefaults = value; lclTextToolbarDefaults.SetNotateID(NotateId); }
		}
		
		/// <summary>
		/// Sets the toolbar defaults for the Button tool
		/// </summary>
		public ButtonToolbarDefaults ButtonToolbarDefaults
		{
			get { return lclButtonToolbarDefaults; }
			set { lclButtonToolbarDefaults = value; lclButtonToolbarDefaults.SetNotateID(NotateId); }
		}

		/// <summary>
		/// Sets the toolbar defaults for the Image tool
		/// </summary>
		public ImageToolbarDefaults ImageToolbarDefaults
		{	
			get { return lclImageToolbarDefaults; }
			set { lclImageToolbarDefaults = value; lclImageToolbarDefaults.SetNotateID(NotateId); }
		}

		/// <summary>
		/// Sets the toolbar defaults for the Line tool
		/// </summary>
		public LineToolbarDefaults LineToolbarDefaults
		{	
			get { return lclLineToolbarDefaults; }
			set { lclLineToolbarDefaults = value; lclLineToolbarDefaults.SetNotateID(NotateId); }
		}

		/// <summary>
		/// Sets the toolbar defaults for the Freehand tool
		/// </summary>
		public FreehandToolbarDefaults FreehandToolbarDefaults
		{	
			get { return lclFreehandToolbarDefaults; }
			set { lclFreehandToolbarDefaults = value; lclFreehandToolbarDefaults.SetNotateID(NotateId); }
		}

		/// <summary>
		/// Sets the toolbar defaults for the PolyLine tool
		/// </summary>
		public PolyLineToolbarDefaults PolyLineToolbarDefaults
		{	
			get { return lclPolyLineToolbarDefaults; }
			set { lclPolyLineToolbarDefaults = value; lclPolyLineToolbarDefaults.SetNotateID(NotateId); }
		}

		/// <summary>
		/// Sets the toolbar defaults for the Polygon tool
		/// </summary>
		public PolygonToolbarDefaults PolygonToolbarDefaults
		{	
			get { return lclPolygonToolbarDefaults; }
			set { lclPolygonToolbarDefaults = value; lclPolygonToolbarDefaults.SetNotateID(NotateId); }
		}

		/// <summary>
		/// Sets the toolbar defaults for the Rectangle tool
		/// </summary>
		public RectangleToolbarDefaults RectangleToolbarDefaults
		{	
			get { return lclRectangleToolbarDefaults; }
			set { lclRectangleToolbarDefaults = value; lclRectangleToolbarDefaults.SetNotateID(NotateId); }
		}

		/// <summary>
		/// Sets the toolbar defaults for the Ellipse tool
		/// </summary>
		public EllipseToolbarDefaults EllipseToolbarDefaults
		{	
			get { return lclEllipseToolbarDefaults; }
			set { lclEllipseToolbarDefaults = value; lclEllipseToolbarDefaults.SetNotateID(NotateId); }
		}

		/// <summary>
		/// Sets the toolbar defaults for the Ruler tool
		/// </summary>
		public RulerToolbarDefaults RulerToolbarDefaults
		{	
			get { return lclRulerToolbarDefaults; }
			set { lclRulerToolbarDefaults = value; lclRulerToolbarDefaults.SetNotateID(NotateId); }
		}

		/// <summary>
		/// Sets the toolbar defaults for the Protractor tool
		/// </summary>
		public ProtractorToolbarDefaults ProtractorToolbarDefaults
		{	
			get { return lclProtractorToolbarDefaults; }
			set { lclProtractorToolbarDefaults = value; lclProtractorToolbarDefaults.SetNotateID(NotateId); }
		}

		/// <summary>
		/// Sets the toolbar defaults for the Block Highlighter tool
		/// </summary>
		public BlockHighlightToolbarDefaults BlockHighlightToolbarDefaults
		{	
			get { return lclBlockHighlightToolbarDefaults; }
			set { lclBlockHighlightToolbarDefaults = value; lclBlockHighlightToolbarDefaults.SetNotateID(NotateId); }
		}

		/// <summary>
		/// Sets the toolbar defaults for the Note tool
		/// </summary>
		public NoteToolbarDefaults NoteToolbarDefaults
		{	
			get { return lclNoteToolbarDefaults; }
			set { lclNoteToolbarDefaults = value; lclNoteToolbarDefaults.SetNotateID(NotateId); }
		}

		/// <summary>
		/// Sets the tooltip text of a tool
		/// </summary>
		public void SetToolTip(AnnotationTool tool, string toolTip)
		{
			// Unlike the properties, there is no zero-id check here; when detached the worker is
			// called with IntPtr.Zero and only its result code is reported. The enum is passed as
			// its integer value.
			int err;
			err=WorkerImports.WrkrToolbarSetToolTip(NotateId, (int)tool, toolTip);
			if (err != 0) 
				ErrorHandler.HandleNotateError(err);
		}

		/// <summary>
		/// Retrieves the tooltip text of a tool
		/// </summary>
		/// <param name="tool">Tool</param>
		/// <returns>String</returns>
		public string GetToolTip(AnnotationTool tool)
		{
			int	err;
			string	lret;
			// Returns whatever the worker placed in lret, including when err is nonzero and the
			// error handler returns.
			err=WorkerImports.WrkrToolbarGetToolTip(NotateId, (int)tool, out lret);
			if (err != 0) 
				ErrorHandler.HandleNotateError(err);
			
			return lret;
		}
	}
}
