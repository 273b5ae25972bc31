/*
 * Public and internal enums for the annotation SDK. Many members carry the worker's numeric ids,
 * so the values, not just the names, must stay as they are. The ids 4097..4110 appear in the same
 * order in AnnotationTool, AnnotationType, ElementType and NotateXpressToolId, so a value can be
 * cast from one to another. AnnotationType also puts file types, event kinds and button attribute
 * ids into one enum, and some numbers are shared between those groups.
 */
namespace Drarivan.NotateXpressSdk
{
	/// <summary>
	/// The annotation tools. The values are the worker's tool and element type ids.
	/// </summary>
	public enum AnnotationTool
	{
		/// <summary>
		/// NoTool is 0, outside the 4097..4110 block that the tools share with the element types.
		/// </summary>
		NoTool = 0,
		TextTool = 4097,
		RectangleTool = 4098,
		EllipseTool = 4099,
		PolygonTool = 4100,
		PolyLineTool = 4101,
		LineTool = 4102,
		FreehandTool = 4103,
		StampTool = 4104,
		ImageTool = 4105,
		ButtonTool = 4106,
		RulerTool = 4107,
		BlockHighlightTool = 4108,
		NoteTool = 4109,
		ProtractorTool = 4110
	}

	/// <summary>
	/// Annotation file types, element types, annotation event kinds and button attribute ids.
	/// </summary>
	public enum AnnotationType
	{
		// file types
		Unknown = 0,
		NotateXpress = 1,
		NotateXpressXml = 2,
		Unsigned = 3,
		// element types
		Text = 4097,
		Rectangle = 4098,
		Ellipse = 4099,
		Polygon = 4100,
		Polyline = 4101,
		Line = 4102,
		Arbitrary = 4103,
		Stamp = 4104,
		Image = 4105,
		Button = 4106,
		Ruler = 4107,
		BlockHighlight = 4108,
		Note = 4109,
		Protractor = 4110,
		// annotation events
		Created = 1001,
		Moved = 1002,
		Deleted = 1003,
		Selected = 1004,
		Deselected = 1005,
		TextEditStart = 1006,
		TextEditEnd = 1007,
		GroupSelected = 1008,
		// button attributes
		TYPE_UBUTTON_TEXTCOLOR = 2,
		TYPE_UBUTTON_BACKCOLOR = 3,
		TYPE_UBUTTON_PENWIDTH = 5,
		TYPE_UBUTTON_TEXT = 10,
		TYPE_UBUTTON_AUTOSIZE = 20,
		TYPE_UBUTTON_BEVEL_LIGHT_COLOR = 44,
		TYPE_UBUTTON_BEVEL_SHADOW_COLOR = 45
	}

	/// <summary>Element type ids.</summary>
	internal enum ElementType
	{
		AnnTextType = 4097,
		AnnRectType = 4098,
		AnnEllipseType = 4099,
		AnnPolygonType = 4100,
		AnnPolylineType = 4101,
		AnnLineType = 4102,
		AnnFreehandType = 4103,
		AnnStampType = 4104,
		AnnImageType = 4105,
		AnnButtonType = 4106,
		AnnRulerType = 4107,
		AnnHighlightType = 4108,
		AnnNoteType = 4109,
		AnnProtractorType = 4110
	}

	/// <summary>Tool ids of the toolbar defaults.</summary>
	internal enum NotateXpressToolId
	{
		Text = 4097,
		Rectangle = 4098,
		Ellipse = 4099,
		Polygon = 4100,
		Polyline = 4101,
		Line = 4102,
		FreeHand = 4103,
		Stamp = 4104,
		Image = 4105,
		Button = 4106,
		Ruler = 4107,
		BlockHighlight = 4108,
		Note = 4109,
		Protractor = 4110
	}

	/// <summary>Element attribute ids common to all tools.</summary>
	internal enum NotateXpressAttribId
	{
		FillColor = 4,
		NumberPoints = 12,
		/// <summary>
		/// In decimal these are 19, 21, 24, 25, 29 and 33. The user fields are 1280 and 1281, and
		/// the last four are 2176, 2177, 2179 and 2180.
		/// </summary>
		Locked = 0x13,
		Visible = 0x15,
		ShowHandles = 0x18,
		Moveable = 0x19,
		Selected = 0x1D,
		Resizeable = 0x21,
		UserLong = 0x500,
		UserString = 0x501,
		Fixed = 0x880,
		CreateTime = 0x881,
		ToolTipText = 0x883,
		ZOrder = 0x884
	}

	/// <summary>Attribute ids of the line tool defaults.</summary>
	internal enum Line
	{
		PenColor = 1,
		PenWidth = 5,
		BeginPointStyle = 13,
		EndPointStyle = 14,
		PenStyle = 26,
		PenFillStyle = 27
	}

	/// <summary>Error ids used when no NotateXpress object is connected.</summary>
	internal enum Error
	{
		NoCurrentContext = 3100
	}

	/// <summary>Settings of a NotateXpress object and the element type trait.</summary>
	public enum NotateTrait
	{
		/// <summary>
		/// Type (0x81) is read as an element trait through Attributes.ObjType. The object settings
		/// follow at 0x90..0x9C, one id per member.
		/// </summary>
		Type = 0x81,
		InteractMode = 0x90,
		FontScaling = 0x91,
		LineScaling = 0x92,
		ImagXpressLoad = 0x93,
		ImagXpressSave = 0x94,
		MultiLineEdit = 0x95,
		RulerXdpi = 0x96,
		RulerYdpi = 0x97,
		NoteIcon = 0x98,
		ToolTipTimeEdit = 0x99,
		ToolTipTimeInteractive = 0x9A,
		TextToolArrows = 0x9B,
		CurrentPageNbr = 0x9C
	}

	/// <summary>Run-mode event kinds that the worker reports.</summary>
	internal enum EventType
	{
		ToolChange = 1,
		Click = 2,
		DoubleClick = 3,
		MouseDown = 4,
		MouseUp = 5,
		MouseMove = 6,
		RightClick = 7,
		/// <summary>
		/// This run-mode kind is 8, not the same number as EventTypeSetup.AnnotationsChangedEvent,
		/// which is 17.
		/// </summary>
		AnnotationsChanged = 8
	}

	/// <summary>The worker events a callback can be registered for.</summary>
	internal enum EventTypeSetup
	{
		RunmodeEvent = 1,
		/// <summary>
		/// Each member after RunmodeEvent takes the next value, so this one is 2 and
		/// AnnotationsChangedEvent is 17. Inserting a member shifts every id after it.
		/// </summary>
		GetLayerPasswordEvent,
		UserDrawEvent,
		StampingEvent,
		CurrentLayerChangeEvent,
		ItemChangedEvent,
		UserGroupCreatedEvent,
		UserGroupDestroyedEvent,
		MenuEvent,
		ToolbarSelectEvent,
		LayerRestoredEvent,
		DroppedEvent,
		MappingInputEvent,
		MappingOutputEvent,
		ToolbarCloseEvent,
		ToolbarOpenEvent,
		AnnotationsChangedEvent
	}

	public enum AnnotationMode { Edit = 0, Interactive = 1 }

	public enum AngleUnit { Degrees = 2063, Radians = 2064 }

	public enum AutoSize { None = 0, ToContents = 1, WidthAndHeight = 2 }

	public enum BackStyle { Transparent = 0, Opaque = 1 }

	public enum CursorSelection { Default = 0, Create = 1, Select = 2, Move = 3, Size = 4 }

	public enum DebugErrorLevelInfo { Production = 0, Debug = 1 }

	public enum EndPointStyle { Plain = 0, Arrow = 1, None = 2 }

	public enum ErrorLevelInfo { Production = 0, Debug = 1 }

	public enum FontScaling { Normal = 0, ResolutionY = 1, ResolutionX = 2 }

	public enum HatchStyle { None = 0, Horizontal = 1, Vertical = 2, ForwardDiagonal = 3, BackwardDiagonal = 4, Cross = 5, DiagonalCross = 6 }

	public enum LineScaling { Normal = 0, ResolutionY = 1, ResolutionX = 2 }

	public enum Mapping { None = 0, Image = 1 }

	/// <summary>
	/// The length units run 2057..2062 and AngleUnit continues at 2063 and 2064, so the two enums
	/// form one range of ids.
	/// </summary>
	public enum MeasurementUnit { Points = 2057, Pixels = 2058, Inches = 2059, Centimeters = 2060, Millimeters = 2061, Twips = 2062 }

	public enum MenuType { Context = 0, Toolbar = 1 }

	public enum PenFillStyle { Opaque = 0, Transparent = 1 }

	public enum PenStyle { Solid = 0, Dash = 1, Dot = 2, Thick = 3, Transparent = 4 }

	public enum TextJustification { Left = 0, Center = 1, Right = 2 }

	/// <summary>
	/// Horizontal and Degree0 are both 0, so ToString of 0 may return either name.
	/// </summary>
	public enum TextOrientation { Horizontal = 0, Degree0 = 0, Degree90 = 1, Degree180 = 2, Degree270 = 3 }

	public enum ToolbarIconSize { Small = 0, Medium = 1, Large = 2 }

	public enum WangType { Normal = 0, TypedText = 1 }
}
