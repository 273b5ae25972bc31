/*
 * Integer ids that the annotation code passes to the worker to name layer attributes, element
 * attributes, tools, ruler settings and errors, grouped into small static classes by the code that
 * uses them. Several groups repeat the same numbers under different names: pen colour is 1 and pen
 * width is 5 in Constants, EleAttLong, AttributeConstants, DefaultLayerAttribs and WorkerDefines
 * alike. Tool, error, unit and trait ids are cast from the enums rather than written out, so they
 * follow those enums if they change.
 */
namespace Drarivan.NotateXpressSdk
{
	/// <summary>Layer attribute ids and the image tool's attribute ids.</summary>
	internal static class Constants
	{
		public const int LBF_IMAGE_PEN_COLOR = 1;
		public const int LBF_IMAGE_FILL_COLOR = 4;
		public const int LBF_IMAGE_PEN_SIZE = 5;
		public const int LBF_BACK_STYLE = 16;
		public const int LBF_IMAGE_AUTO_SIZE = 20;
		public const int LBF_HATCH_STYLE = 38;
		public const int LBF_HATCH_COLOR = 39;
		public const int LBF_TRANSPARENT_COLOR = 40;
		public const int LBF_IMAGE_IMAGE = 42;
		/// <summary>
		/// 21 is also the value of NotateXpressAttribId.Visible (0x15).
		/// </summary>
		public const int LBF_LAYER_VISIBLE = 21;
		/// <summary>
		/// Name, active flag and description use 512, 513 and 772, above every image-tool id in
		/// this class, so they cannot collide with them.
		/// </summary>
		public const int LBF_LAYER_NAME = 512;
		public const int LBF_LAYER_ACTIVE = 513;
		public const int LBF_LAYER_DESCRIPTION = 772;
		/// <summary>
		/// Equals 4105, the Image member of NotateXpressToolId.
		/// </summary>
		public const int FBF_IMAGE_TOOL = (int)NotateXpressToolId.Image;
	}

	/// <summary>Long attribute ids of text elements.</summary>
	internal static class EleAttLong
	{
		public const int PENCOLOR = 1;
		public const int TEXTCOLOR = 2;
		public const int BACKCOLOR = 3;
		public const int PENWIDTH = 5;
		public const int BACKSTYLE = 16;
		public const int AUTOSIZE = 20;
		public const int TEXTORIENTATION = 28;
		public const int HATCHSTYLE = 38;
		public const int HATCHCOLOR = 39;
		public const int TEXTJUSTIFY = 41;
		public const int WANGTYPE = 36719;
	}

	/// <summary>String attribute ids of text elements.</summary>
	internal static class EleAttString
	{
		public const int DISPLAYTEXT = 10;
	}

	/// <summary>Boolean attribute ids of text elements.</summary>
	internal static class EleAttBool
	{
		public const int HIGHLIGHTBACKGROUND = 8;
		/// <summary>
		/// LOCKED here is 37, while NotateXpressAttribId.Locked is 0x13 (19), so the two ids are
		/// not interchangeable.
		/// </summary>
		public const int LOCKED = 37;
		public const int TMSNOTE = 43;
	}

	/// <summary>Attribute ids of the rectangle tool defaults.</summary>
	internal static class AttributeConstants
	{
		public const int AttrColor = 1;
		public const int AttrFillColor = 4;
		public const int AttrPenWidth = 5;
		public const int AttrHighlightFill = 9;
		public const int AttrBackStyle = 16;
		public const int AttrUserDraw = 36;
		public const int AttrHatchStyle = 38;
		public const int AttrHatchColor = 39;
	}

	/// <summary>Tool ids and ruler attribute ids of the worker.</summary>
	internal static class WorkerDefines
	{
		/// <summary>
		/// This value and NXERR_NOTATEOBJECTNOINIT below both equal
		/// NotateXpressResult.Error_ObjectNotConnected, which ErrorHandler turns into
		/// ObjectNotConnectedException.
		/// </summary>
		public const int ERR_NOT_CONNECTED = (int)NotateXpressResult.Error_ObjectNotConnected;
		public const int WRKR_TOOL_RECTANGLE = (int)NotateXpressToolId.Rectangle;
		public const int WRKR_DATA_USER_ROUTINE_ATTR_COLOR = 1;
		public const int WRKR_DATA_USER_ROUTINE_ATTR_TEXTCOLOR = 2;
		public const int WRKR_DATA_USER_ROUTINE_ATTR_FILLCOLOR = 3;
		public const int WRKR_DATA_USER_ROUTINE_ATTR_PENWIDTH = 5;
		public const int WRKR_DATA_USER_ROUTINE_ATTR_POINTCOUNT = 12;
		public const int WRKR_DATA_USER_ROUTINE_ATTR_POINTSTYLEBEGIN = 13;
		public const int WRKR_DATA_USER_ROUTINE_ATTR_POINTSTYLEEND = 14;
		public const int WRKR_DATA_USER_ROUTINE_ATTR_BACKSTYLE = 16;
		public const int WRKR_DATA_USER_ROUTINE_ATTR_PENSTYLE = 26;
		public const int WRKR_DATA_USER_ROUTINE_ATTR_PENFILLSTYLE = 27;
		/// <summary>
		/// The ruler settings use 2112..2117, one id each, well above the shape ids 1..27 shared
		/// with the other tools.
		/// </summary>
		public const int WRKR_DATA_USER_ROUTINE_ATTR_SHOWFULLNAME = 2112;
		public const int WRKR_DATA_USER_ROUTINE_ATTR_MEASUREMENTUNITS = 2113;
		public const int WRKR_DATA_USER_ROUTINE_ATTR_SHOWLENGTH = 2114;
		public const int WRKR_DATA_USER_ROUTINE_ATTR_GAUGELENGTH = 2115;
		public const int WRKR_DATA_USER_ROUTINE_ATTR_PRECISION = 2116;
		public const int WRKR_DATA_USER_ROUTINE_ATTR_SHOWGAUGE = 2117;
		/// <summary>
		/// 2057, the Points member of MeasurementUnit.
		/// </summary>
		public const int RULER_UNIT_POINTS = (int)MeasurementUnit.Points;
		public const int YZAAV_DEFAULTS_GUAGEUNITNAMES = 2073;
	}

	/// <summary>Error ids of the worker.</summary>
	internal static class ErrorConstants
	{
		public const int NXERR_NOTATEOBJECTNOINIT = (int)NotateXpressResult.Error_ObjectNotConnected;
	}

	/// <summary>Tool ids of the button tool defaults.</summary>
	internal static class ToolType
	{
		/// <summary>
		/// 4106, the Button member of NotateXpressToolId.
		/// </summary>
		public const int ANNOTATION_UNICODE_BUTTON = (int)NotateXpressToolId.Button;
	}

	/// <summary>Tool ids of the ellipse and freehand tool defaults.</summary>
	internal static class ToolTypes
	{
		public const int ELLIPSE_TOOL = (int)NotateXpressToolId.Ellipse;
		public const int FREEHAND_TOOL = (int)NotateXpressToolId.FreeHand;
	}

	/// <summary>Attribute ids of the polygon and polyline tools.</summary>
	internal static class DefaultLayerAttribs
	{
		public const int PenColor = 1;
		public const int FillColor = 4;
		public const int Width = 5;
		public const int PointCount = 12;
		public const int BackStyle = 16;
		public const int PenStyle = 26;
		public const int PenFillStyle = 27;
		public const int HatchStyle = 38;
		public const int HatchColor = 39;
	}

	/// <summary>Tool ids of the polygon and polyline tool defaults.</summary>
	internal static class ToolbarDefaultIds
	{
		public const int PolygonTool = (int)NotateXpressToolId.Polygon;
		public const int PolyLineTool = (int)NotateXpressToolId.Polyline;
	}

	/// <summary>The element type attribute id that groups read.</summary>
	internal static class Attributes
	{
		/// <summary>
		/// 0x81 (129), the Type member of NotateTrait.
		/// </summary>
		public const int ObjType = (int)NotateTrait.Type;
	}
}
