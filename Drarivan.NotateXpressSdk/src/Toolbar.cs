/*
 * Groups the toolbar-wide state (visibility, enabled flag and selected tool) with one defaults
 * object per annotation tool, fourteen in all, and keeps them bound to one native control and
 * layer. The owner passes a NotateId and LayerId through SetNotateID and SetLayerID, which store
 * them and pass them on to every defaults object; the Clear methods reset them here and in each
 * child. Visible, Enabled and Selected keep a local copy so they can be set before a control is
 * attached, and SetToolbar later pushes that copy out. The per-tool methods need an attached
 * control and report NXERR_SDKNOTINIT otherwise.
 */
namespace Drarivan.NotateXpressSdk
{
	using System;
	using System.Drawing;

	/// <summary>
	/// Provides access to the toolbar defaults for the object.  These are the actual tools the user works with.
	/// This class also provides toolbar level settings, such as toolbar visibility.
	/// </summary>
	/// <remarks>
	/// The default settings are the settings that will be applied to all new images being edited.  They are applied
	/// by calling the NotateXpressCtl.SetDefaults method.
	/// </remarks>
	/// <seealso cref="NotateXpressCtl.SaveDefaults">NotateXpressCtl.SaveDefaults</seealso>
	/// <seealso cref="NotateXpressCtl.SetDefaults">NotateXpressCtl.SetDefaults</seealso>
	/// <seealso cref="NotateXpressCtl.LoadDefaults">NotateXpressCtl.LoadDefaults</seealso>
	public class Toolbar
	{
		/// <summary>
		/// Zero means no native control is attached. Every member here that calls WorkerImports
		/// tests this value first, except SetToolbar.
		/// </summary>
		internal IntPtr NotateId = System.IntPtr.Zero;
		/// <summary>
		/// The layer id sent with every toolbar call. It is 0 after construction and after
		/// ClearLayerID.
		/// </summary>
		internal int LayerId = 0;
		/// <summary>
		/// Local copy of visibility, used while no control is attached and pushed out by
		/// SetToolbar. It starts false.
		/// </summary>
		private bool lclVisible = false;
		/// <summary>
		/// Local copy of the enabled flag. It starts true and is pushed by SetToolbar only in
		/// annotate mode.
		/// </summary>
		private bool lclEnabled = true;
		/// <summary>
		/// Holds the enum's zero value until Selected is set.
		/// </summary>
		private AnnotationTool lclSelected;
		/// <summary>
		/// Each defaults object is created once in the constructor and replaced only through its
		/// property setter. All four Set/Clear methods list every one of these fields, so a new
		/// tool must be added to each of them.
		/// </summary>
		private StampToolbarDefaults lclStampToolbarDefaults;
		private TextToolbarDefaults lclTextToolbarDefaults;
		private ButtonToolbarDefaults lclButtonToolbarDefaults;
		private ImageToolbarDefaults lclImageToolbarDefaults;
		private LineToolbarDefaults lclLineToolbarDefaults;
		private FreehandToolbarDefaults lclFreehandToolbarDefaults;
		private PolyLineToolbarDefaults lclPolyLineToolbarDefaults;
		private PolygonToolbarDefaults lclPolygonToolbarDefaults;
		private RectangleToolbarDefaults lclRectangleToolbarDefaults;
		private EllipseToolbarDefaults lclEllipseToolbarDefaults;
		private RulerToolbarDefaults lclRulerToolbarDefaults;
		private ProtractorToolbarDefaults lclProtractorToolbarDefaults;
		private BlockHighlightToolbarDefaults lclBlockHighlightToolbarDefaults;
		private NoteToolbarDefaults lclNoteToolbarDefaults;
		
		/// <summary>
		/// Default object constructor.
		/// </summary>
		/// <remarks>
		/// Creates the defaults for each of the toolbar's tools.
		/// </remarks>
		public Toolbar()
		{
			// The children start unattached and receive ids only when SetNotateID and SetLayerID
			// run.
			this.lclStampToolbarDefaults = new StampToolbarDefaults();
			this.lclTextToolbarDefaults = new TextToolbarDefaults();
			this.lclButtonToolbarDefaults = new ButtonToolbarDefaults();
			this.lclImageToolbarDefaults = new ImageToolbarDefaults();
			this.lclLineToolbarDefaults = new LineToolbarDefaults();
			this.lclFreehandToolbarDefaults = new FreehandToolbarDefaults();
			this.lclPolyLineToolbarDefaults = new PolyLineToolbarDefaults();
			this.lclPolygonToolbarDefaults = new PolygonToolbarDefaults();
			this.lclRectangleToolbarDefaults = new RectangleToolbarDefaults();
			this.lclEllipseToolbarDefaults = new EllipseToolbarDefaults();
			this.lclRulerToolbarDefaults = new RulerToolbarDefaults();
			this.lclProtractorToolbarDefaults = new ProtractorToolbarDefaults();
			this.lclBlockHighlightToolbarDefaults = new BlockHighlightToolbarDefaults();
			this.lclNoteToolbarDefaults = new NoteToolbarDefaults();
		}

		/// <summary>
		/// Stores the control id and hands the same id to each of the fourteen defaults objects, so
		/// they all address one control.
		/// </summary>
		internal void SetNotateID(IntPtr NXID)
		{
			this.NotateId = NXID;
			this.lclStampToolbarDefaults.SetNotateID(NXID);
			this.lclTextToolbarDefaults.SetNotateID(NXID);
			this.lclButtonToolbarDefaults.SetNotateID(NXID);
			this.lclImageToolbarDefaults.SetNotateID(NXID);
			this.lclLineToolbarDefaults.SetNotateID(NXID);
			this.lclFreehandToolbarDefaults.SetNotateID(NXID);
			this.lclPolyLineToolbarDefaults.SetNotateID(NXID);
			this.lclPolygonToolbarDefaults.SetNotateID(NXID);
			this.lclRectangleToolbarDefaults.SetNotateID(NXID);
			this.lclEllipseToolbarDefaults.SetNotateID(NXID);
			this.lclRulerToolbarDefaults.SetNotateID(NXID);
			this.lclProtractorToolbarDefaults.SetNotateID(NXID);
			this.lclBlockHighlightToolbarDefaults.SetNotateID(NXID);
			this.lclNoteToolbarDefaults.SetNotateID(NXID);
		}
		/// <summary>
		/// Resets the id to IntPtr.Zero here and in every child. Visible, Enabled and Selected then
		/// fall back to their local copies, and the per-tool methods report NXERR_SDKNOTINIT.
		/// </summary>
		internal void ClearNotateID()
		{
			this.NotateId = System.IntPtr.Zero;
			this.lclStampToolbarDefaults.ClearNotateID();
			this.lclTextToolbarDefaults.ClearNotateID();
			this.lclButtonToolbarDefaults.ClearNotateID();
			this.lclImageToolbarDefaults.ClearNotateID();
			this.lclLineToolbarDefaults.ClearNotateID();
			this.lclFreehandToolbarDefaults.ClearNotateID();
			this.lclPolyLineToolbarDefaults.ClearNotateID();
			this.lclPolygonToolbarDefaults.ClearNotateID();
			this.lclRectangleToolbarDefaults.ClearNotateID();
			this.lclEllipseToolbarDefaults.ClearNotateID();
			this.lclRulerToolbarDefaults.ClearNotateID();
			this.lclProtractorToolbarDefaults.ClearNotateID();
			this.lclBlockHighlightToolbarDefaults.ClearNotateID();
			this.lclNoteToolbarDefaults.ClearNotateID();
		}

		/// <summary>
		/// The layer id is passed on the same way. NotateId is left untouched, so the two ids are
		/// set independently.
		/// </summary>
		internal void SetLayerID(int LID)
		{
			this.LayerId = LID;
			this.lclStampToolbarDefaults.SetLayerID(LID);
			this.lclTextToolbarDefaults.SetLayerID(LID);
			this.lclButtonToolbarDefaults.SetLayerID(LID);
			this.lclImageToolbarDefaults.SetLayerID(LID);
			this.lclLineToolbarDefaults.SetLayerID(LID);
			this.lclFreehandToolbarDefaults.SetLayerID(LID);
			this.lclPolyLineToolbarDefaults.SetLayerID(LID);
			this.lclPolygonToolbarDefaults.SetLayerID(LID);
			this.lclRectangleToolbarDefaults.SetLayerID(LID);
			this.lclEllipseToolbarDefaults.SetLayerID(LID);
			this.lclRulerToolbarDefaults.SetLayerID(LID);
			this.lclProtractorToolbarDefaults.SetLayerID(LID);
			this.lclBlockHighlightToolbarDefaults.SetLayerID(LID);
			this.lclNoteToolbarDefaults.SetLayerID(LID);

		}
		/// <summary>
		/// Sets LayerId to 0 here and calls ClearLayerID on every child.
		/// </summary>
		internal void ClearLayerID()
		{
			this.LayerId = 0;
			this.lclStampToolbarDefaults.ClearLayerID();
			this.lclTextToolbarDefaults.ClearLayerID();
			this.lclButtonToolbarDefaults.ClearLayerID();
			this.lclImageToolbarDefaults.ClearLayerID();
			this.lclLineToolbarDefaults.ClearLayerID();
			this.lclFreehandToolbarDefaults.ClearLayerID();
			this.lclPolyLineToolbarDefaults.ClearLayerID();
			this.lclPolygonToolbarDefaults.ClearLayerID();
			this.lclRectangleToolbarDefaults.ClearLayerID();
			this.lclEllipseToolbarDefaults.ClearLayerID();
			this.lclRulerToolbarDefaults.ClearLayerID();
			this.lclProtractorToolbarDefaults.ClearLayerID();
			this.lclBlockHighlightToolbarDefaults.ClearLayerID();
			this.lclNoteToolbarDefaults.ClearLayerID();

		}
		/// <summary>
		/// Applies the cached toolbar state to the attached control, so NotateId and LayerId must
		/// be set first. This method does not check NotateId itself.
		/// </summary>
		internal void SetToolbar()
		{
			int ret;
			// Visibility is pushed in every case, whatever the interaction mode.
			ret = WorkerImports.WrkrToolbarSetVisible(this.NotateId, this.LayerId, this.lclVisible);
			if (ret != (int)NotateXpress.ErrorsEnum.Success)
				ErrorHandler.HandleNotateError(ret);

			long Allow;
			int retVal;
			// Reads the control-wide default interaction mode into Allow through the out argument.
			retVal = WorkerImports.WrkrGetDefaultAttribute(this.NotateId, WorkerImports.NXA_INTERACTMODE, out Allow);
			if (retVal != (int)NotateXpress.ErrorsEnum.Success)
				ErrorHandler.HandleNotateError(retVal);

			// The enabled flag and the selected tool are sent only when that mode equals
			// WIM_ANNOTATE. In any other mode the cached values stay local.
			if( Allow == WorkerImports.WIM_ANNOTATE)
			{
				ret = WorkerImports.WrkrToolbarSetEnabled(this.NotateId, this.LayerId, this.lclEnabled);
				if (ret != (int)NotateXpress.ErrorsEnum.Success)
					ErrorHandler.HandleNotateError(ret);

				// The selected tool is sent as its underlying int value.
				ret = WorkerImports.WrkrToolbarSetTool(this.NotateId, this.LayerId, (int)this.lclSelected);
				if (ret != (int)NotateXpress.ErrorsEnum.Success)
					ErrorHandler.HandleNotateError(ret);
			}
		}
		/// <summary>
		/// Toolbar visiblity flag.
		/// </summary>
		public bool Visible
		{
			// When attached, the native flag is written straight into lclVisible through the out
			// argument, so each read also refreshes the cache. A detached read returns the last
			// value set.
			get
			{
				if (this.NotateId != System.IntPtr.Zero)
				{
					int ret = WorkerImports.WrkrToolbarGetVisible(this.NotateId, this.LayerId, out this.lclVisible);
					if (ret != (int)NotateXpress.ErrorsEnum.Success)
						ErrorHandler.HandleNotateError(ret);
				}
				return this.lclVisible;
			}
			set
			{
				// The cache is updated before the native call, so a value set while detached is
				// kept and SetToolbar can apply it later.
				this.lclVisible = value;
				if (this.NotateId != System.IntPtr.Zero)
				{
					int ret = WorkerImports.WrkrToolbarSetVisible(this.NotateId, this.LayerId, value);
					if (ret != (int)NotateXpress.ErrorsEnum.Success)
						ErrorHandler.HandleNotateError(ret);
				}
			}
		}

		/// <summary>
		/// Toolbar enable flag.
		/// </summary>
		/// <seealso cref="SetToolEnabled">SetToolEnabled Method</seealso>
		public bool Enabled
		{
			get
			{
				if (this.NotateId != System.IntPtr.Zero)
				{
					// As in Visible, the out argument refreshes lclEnabled on each attached read.
					int ret = WorkerImports.WrkrToolbarGetEnabled(this.NotateId, this.LayerId, out this.lclEnabled);
					if (ret != (int)NotateXpress.ErrorsEnum.Success)
						ErrorHandler.HandleNotateError(ret);
				}
				return this.lclEnabled;
			}
			set
			{
				// Stored first so that SetToolbar can re-apply it, though only in annotate mode.
				this.lclEnabled = value;
				if (this.NotateId != System.IntPtr.Zero)
				{
					int ret = WorkerImports.WrkrToolbarSetEnabled(this.NotateId, this.LayerId, value);
					if (ret != (int)NotateXpress.ErrorsEnum.Success)
						ErrorHandler.HandleNotateError(ret);

				}
			}
		}

		/// <summary>
		/// The currently selected tool.
		/// </summary>
		/// <seealso cref="Drarivan.NotateXpressSdk.AnnotationTool">AnnotationTool Enumeration</seealso>
		public AnnotationTool Selected
		{
			get
			{
				// Starts from the cached tool. When attached, the native call overwrites only this
				// local variable, so reads do not refresh lclSelected, unlike lclVisible and
				// lclEnabled.
				int tool = (int)this.lclSelected;
				if (this.NotateId != System.IntPtr.Zero)
				{
					int ret = WorkerImports.WrkrToolbarGetTool(this.NotateId, this.LayerId, out tool);
					if (ret != (int)NotateXpress.ErrorsEnum.Success)
						ErrorHandler.HandleNotateError(ret);
				}
				return (AnnotationTool)tool;
			}
			set
			{
				// Stored locally first so that SetToolbar can send it when the interaction mode is
				// WIM_ANNOTATE.
				this.lclSelected = value;
				if (this.NotateId != System.IntPtr.Zero)
				{
					int ret = WorkerImports.WrkrToolbarSetTool(this.NotateId, this.LayerId, (int)value);
					if (ret != (int)NotateXpress.ErrorsEnum.Success)
						ErrorHandler.HandleNotateError(ret);
				}
			}
		}
		
		/// <summary>
		/// Removes (deletes) the requested tool from the toolbar.
		/// </summary>
		/// <seealso cref="Drarivan.NotateXpressSdk.AnnotationTool">AnnotationTool Enumeration</seealso>
		public void ToolDelete(AnnotationTool tool)
		{
			// Per-tool operations keep no local copy, so a call made while detached is reported as
			// NXERR_SDKNOTINIT instead of being remembered.
			if (NotateId != IntPtr.Zero)
			{
				int ret = WorkerImports.WrkrToolbarDeleteTool(NotateId, LayerId, (int)tool);
				if (ret != (int)NotateXpress.ErrorsEnum.Success)
					ErrorHandler.HandleNotateError(ret);
			}
			else
			{
				ErrorHandler.HandleNotateError(WorkerImports.NXERR_SDKNOTINIT);
			}
		}

		/// <summary>
		/// Set a tool's enable attribute.
		/// </summary>
		/// <seealso cref="Drarivan.NotateXpressSdk.AnnotationTool">AnnotationTool Enumeration</seealso>
		public void SetToolEnabled(AnnotationTool tool, bool enabled)
		{
			if (NotateId != IntPtr.Zero)
			{
				// The tool is sent as its int value together with the current layer id.
				int ret = WorkerImports.WrkrToolbarSetToolEnabled(NotateId, LayerId, (int)tool, enabled);
				if (ret != (int)NotateXpress.ErrorsEnum.Success)
					ErrorHandler.HandleNotateError(ret);
			}
			else
			{
				ErrorHandler.HandleNotateError(WorkerImports.NXERR_SDKNOTINIT);
			}
		}

		/// <summary>
		/// Retrieve the enable attribute for a tool.
		/// </summary>
		/// <seealso cref="Drarivan.NotateXpressSdk.AnnotationTool">AnnotationTool Enumeration</seealso>
		public bool GetToolEnabled(AnnotationTool tool)
		{
			int ret;
			// On the attached path the out argument overwrites this true; on the detached path it
			// is unused, because that path returns false.
			bool _enabled = true;
			if (NotateId != IntPtr.Zero)
			{
				ret = WorkerImports.WrkrToolbarGetToolEnabled(NotateId, LayerId, (int)tool, out _enabled);
				if (ret != (int)NotateXpress.ErrorsEnum.Success)
					ErrorHandler.HandleNotateError(ret);
				return _enabled;
			}
			else
			{
				ErrorHandler.HandleNotateError(WorkerImports.NXERR_SDKNOTINIT);
				return false;
			}
		}
		
		/// <summary>
		/// Set a tool's visible attribute.
		/// </summary>
		/// <seealso cref="Drarivan.NotateXpressSdk.AnnotationTool">AnnotationTool Enumeration</seealso>
		public void SetToolVisible(AnnotationTool tool, bool visible)
		{
			if (NotateId != IntPtr.Zero)
			{
				// Like SetToolEnabled, this needs an attached control and sends the tool as its
				// int value.
				int ret = WorkerImports.WrkrToolbarSetToolVisible(NotateId, LayerId, (int)tool, visible);
				if (ret != (int)NotateXpress.ErrorsEnum.Success)
					ErrorHandler.HandleNotateError(ret);
			}
			else
			{
				ErrorHandler.HandleNotateError(WorkerImports.NXERR_SDKNOTINIT);
			}
		}

		/// <summary>
		/// Retrieve the visible attribute for a tool.
		/// </summary>
		/// <seealso cref="Drarivan.NotateXpressSdk.AnnotationTool">AnnotationTool Enumeration</seealso>
		public bool GetToolVisible(AnnotationTool tool)
		{
			int ret;
			// Overwritten by the out argument when attached; a detached call returns false
			// instead.
			bool _visible = true;
			if (NotateId != IntPtr.Zero)
			{
				ret = WorkerImports.WrkrToolbarGetToolVisible(NotateId, LayerId, (int)tool, out _visible);
				if (ret != (int)NotateXpress.ErrorsEnum.Success)
					ErrorHandler.HandleNotateError(ret);
				return _visible;
			}
			else
			{
				ErrorHandler.HandleNotateError(WorkerImports.NXERR_SDKNOTINIT);
				return false;
			}
		}
		/// <summary>
		/// Toolbar defaults for the Stamp tool.
		/// </summary>
		/// <seealso cref="StampToolbarDefaults">StampToolbarDefaults</seealso>
		public StampToolbarDefaults StampToolbarDefaults
		{
			// Returns the same instance each time, so changes made through it reach the object
			// that receives this toolbar's ids.
			get
			{
				return this.lclStampToolbarDefaults;
			}
			// Binds the replacement to the current NotateId and LayerId so it addresses the same
			// control as the rest. A null value has already replaced the field when SetNotateID
			// fails on it with NullReferenceException.
			set 
			{
				this.lclStampToolbarDefaults = value;
				this.lclStampToolbarDefaults.SetNotateID(this.NotateId);
				this.lclStampToolbarDefaults.SetLayerID(this.LayerId);
			}
		}
		/// <summary>
		/// Toolbar defaults for the Text tool.
		/// </summary>
		/// <seealso cref="TextToolbarDefaults">TextToolbarDefaults</seealso>
		public TextToolbarDefaults TextToolbarDefaults
		{
			get
			{
				return this.lclTextToolbarDefaults;
			}
			// The previous object is dropped without ClearNotateID or ClearLayerID being called on
			// it.
			set 
			{
				this.lclTextToolbarDefaults = value;
				this.lclTextToolbarDefaults.SetNotateID(this.NotateId);
				this.lclTextToolbarDefaults.SetLayerID(this.LayerId);
			}
		}
		/// <summary>
		/// Toolbar defaults for the Button tool.
		/// </summary>
		/// <seealso cref="ButtonToolbarDefaults">ButtonToolbarDefaults</seealso>
		public ButtonToolbarDefaults ButtonToolbarDefaults
		{
			get
			{
				return this.lclButtonToolbarDefaults;
			}
			// Same binding as the other setters: the replacement takes whatever ids are current,
			// including zero when detached.
			set 
			{
				this.lclButtonToolbarDefaults = value;
				this.lclButtonToolbarDefaults.SetNotateID(this.NotateId);
				this.lclButtonToolbarDefaults.SetLayerID(this.LayerId);
			}
		}
		/// <summary>
		/// Toolbar defaults for the Image tool.
		/// </summary>
		/// <seealso cref="ImageToolbarDefaults">ImageToolbarDefaults</seealso>
		public ImageToolbarDefaults ImageToolbarDefaults
		{
			get
			{
				return this.lclImageToolbarDefaults;
			}
			set 
			{
				this.lclImageToolbarDefaults = value;
				this.lclImageToolbarDefaults.SetNotateID(this.NotateId);
				this.lclImageToolbarDefaults.SetLayerID(this.LayerId);
			}
		}
		/// <summary>
		/// Toolbar defaults for the Line tool.
		/// </summary>
		/// <seealso cref="LineToolbarDefaults">LineToolbarDefaults</seealso>
		public LineToolbarDefaults LineToolbarDefaults
		{
			get
			{
				return this.lclLineToolbarDefaults;
			}
			set 
			{
				this.lclLineToolbarDefaults = value;
				this.lclLineToolbarDefaults.SetNotateID(this.NotateId);
				this.lclLineToolbarDefaults.SetLayerID(this.LayerId);
			}
		}
		/// <summary>
		/// Toolbar defaults for the Freehand tool.
		/// </summary>
		/// <seealso cref="FreehandToolbarDefaults">FreehandToolbarDefaults</seealso>
		public FreehandToolbarDefaults FreehandToolbarDefaults
		{
			get
			{
				return this.lclFreehandToolbarDefaults;
			}
			set 
			{
				this.lclFreehandToolbarDefaults = value;
				this.lclFreehandToolbarDefaults.SetNotateID(this.NotateId);
				this.lclFreehandToolbarDefaults.SetLayerID(this.LayerId);
			}
		}
		/// <summary>
		/// Toolbar defaults for the PolyLine tool.
		/// </summary>
		/// <seealso cref="PolyLineToolbarDefaults">PolyLineToolbarDefaults</seealso>
		public PolyLineToolbarDefaults PolyLineToolbarDefaults
		{
			get
			{
				return this.lclPolyLineToolbarDefaults;
			}
			// Same pattern: assign the field first, then copy both ids into the new object.
			set
			{
				this.lclPolyLineToolbarDefaults = value;
				this.lclPolyLineToolbarDefaults.SetNotateID(this.NotateId);
				this.lclPolyLineToolbarDefaults.SetLayerID(this.LayerId);
			}
		}
		/// <summary>
		/// Toolbar defaults for the Polygon tool.
		/// </summary>
		/// <seealso cref="PolygonToolbarDefaults">PolygonToolbarDefaults</seealso>
		public PolygonToolbarDefaults PolygonToolbarDefaults
		{
			get
			{
				return this.lclPolygonToolbarDefaults;
			}
			set
			{
				this.lclPolygonToolbarDefaults = value;
				this.lclPolygonToolbarDefaults.SetNotateID(this.NotateId);
				this.lclPolygonToolbarDefaults.SetLayerID(this.LayerId);
			}
		}
		/// <summary>
		/// Toolbar defaults for the Rectangle tool.
		/// </summary>
		/// <seealso cref="RectangleToolbarDefaults">RectangleToolbarDefaults</seealso>
		public RectangleToolbarDefaults RectangleToolbarDefaults
		{
			get
			{
				return this.lclRectangleToolbarDefaults;
			}
			set
			{
				this.lclRectangleToolbarDefaults = value;
				this.lclRectangleToolbarDefaults.SetNotateID(this.NotateId);
				this.lclRectangleToolbarDefaults.SetLayerID(this.LayerId);
			}
		}
		/// <summary>
		/// Toolbar defaults for the Ellipse tool.
		/// </summary>
		/// <seealso cref="EllipseToolbarDefaults">EllipseToolbarDefaults</seealso>
		public EllipseToolbarDefaults EllipseToolbarDefaults
		{
			get
			{
				return this.lclEllipseToolbarDefaults;
			}
			set
			{
				// Replacing a defaults object while detached leaves it detached until SetNotateID
				// runs again and passes it the id.
				this.lclEllipseToolbarDefaults = value;
				this.lclEllipseToolbarDefaults.SetNotateID(this.NotateId);
				this.lclEllipseToolbarDefaults.SetLayerID(this.LayerId);
			}
		}
		/// <summary>
		/// Toolbar defaults for the Ruler tool.
		/// </summary>
		/// <seealso cref="RulerToolbarDefaults">RulerToolbarDefaults</seealso>
		public RulerToolbarDefaults RulerToolbarDefaults
		{
			get
			{
				return this.lclRulerToolbarDefaults;
			}
			set
			{
				this.lclRulerToolbarDefaults = value;
				this.lclRulerToolbarDefaults.SetNotateID(this.NotateId);
				this.lclRulerToolbarDefaults.SetLayerID(this.LayerId);
			}
		}
		/// <summary>
		/// Toolbar defaults for the Protractor tool.
		/// </summary>
		/// <seealso cref="ProtractorToolbarDefaults">ProtractorToolbarDefaults</seealso>
		public ProtractorToolbarDefaults ProtractorToolbarDefaults
		{
			get
			{
				return this.lclProtractorToolbarDefaults;
			}
			set
			{
				this.lclProtractorToolbarDefaults = value;
				this.lclProtractorToolbarDefaults.SetNotateID(this.NotateId);
				this.lclProtractorToolbarDefaults.SetLayerID(this.LayerId);
			}
		}
		/// <summary>
		/// Toolbar defaults for the Block Highlight tool.
		/// </summary>
		/// <seealso cref="BlockHighlightToolbarDefaults">BlockHighlightToolbarDefaults</seealso>
		public BlockHighlightToolbarDefaults BlockHighlightToolbarDefaults
		{
			get
			{
				return this.lclBlockHighlightToolbarDefaults;
			}
			set
			{
				// The new Block Highlight defaults receive both ids, so they join the same control
				// and layer.
				this.lclBlockHighlightToolbarDefaults = value;
				this.lclBlockHighlightToolbarDefaults.SetNotateID(this.NotateId);
				this.lclBlockHighlightToolbarDefaults.SetLayerID(this.LayerId);
			}
		}
		/// <summary>
		/// Toolbar defaults for the Note tool.
		/// </summary>
		/// <seealso cref="NoteToolbarDefaults">NoteToolbarDefaults</seealso>
		public NoteToolbarDefaults NoteToolbarDefaults
		{
			get
			{
				return this.lclNoteToolbarDefaults;
			}
			set
			{
				// The last of the fourteen setters. Like the others, it copies the current ids
				// into the replacement rather than reading them from it.
				this.lclNoteToolbarDefaults = value;
				this.lclNoteToolbarDefaults.SetNotateID(this.NotateId);
				this.lclNoteToolbarDefaults.SetLayerID(this.LayerId);
			}
		}
	}
}
