/*
 * Exposes the protractor annotation tool's drawing settings as typed properties that read and
 * write through the native WorkerImports calls. Each accessor first checks the inherited Connected
 * flag; when it is false, the accessor reports NX_ERROR_NOT_INITIALIZED to ErrorHandler, and a
 * getter then returns a fixed fallback value. When connected, the inherited LayerBased flag picks
 * the target: the attributes of the layer named by LayerId, or the tool's defaults addressed by
 * NotateId alone. Numbers, enums and colors travel as 64-bit integers, with colors packed by
 * ColorTranslator; booleans use separate Bool calls, and the font travels as a GDI HFONT handle.
 * Any non-zero status returned by the worker is handed to ErrorHandler.HandleNotateError.
 */
using System.Drawing;

namespace Drarivan.NotateXpressSdk {
  /// <summary>
  /// This is a derived class of BaseToolbarDefaults, that wraps the GET and SET 
  /// default attribute methods in a property get and set, to ease the development time.
  /// 
  /// </summary>
	public class ProtractorToolbarDefaults : BaseToolbarDefaults
	{
    /// <summary>
    /// Tool identifier passed as the tool argument of every worker call in this class, so all reads
    /// and writes address the protractor's settings rather than another tool's.
    /// </summary>
    private const int NX_TOOL_PROTRACTOR = 4110;
    /// <summary>
    /// Status code reported by every accessor when Connected is false, so callers see the same
    /// error path as a failed worker call.
    /// </summary>
    private const int NX_ERROR_NOT_INITIALIZED = 3100;

    /// <summary>
    /// Attribute identifiers passed to the worker; the numbers must match what the native side
    /// expects. The _LONG ones go through the Long/default attribute calls and carry 64-bit values.
    /// </summary>
    private const int NX_DEF_PRT_PENCOLOR_LONG = 1;
    private const int NX_DEF_PRT_TEXTCOLOR_LONG = 2;
    private const int NX_DEF_PRT_BACKCOLOR_LONG = 3;
    private const int NX_DEF_PRT_PENWIDTH_LONG = 5;
    private const int NX_DEF_PRT_BEGINSTYLE_LONG = 13;
    private const int NX_DEF_PRT_ENDSTYLE_LONG = 14;
    private const int NX_DEF_PRT_BACKSTYLE_LONG = 16;
    private const int NX_DEF_PRT_PENSTYLE_LONG = 26;
    private const int NX_DEF_PRT_PENFILL_LONG = 27;
    /// <summary>
    /// The _BOOL identifiers are only ever used with the Bool variants of the worker calls, which
    /// carry a C# bool directly with no integer conversion.
    /// </summary>
    private const int NX_DEF_PRT_SHOWABBREV_BOOL = 2112;
    private const int NX_DEF_PRT_UNITS_LONG = 2113;
    private const int NX_DEF_PRT_GLENGTH_LONG = 2115;
    private const int NX_DEF_PRT_PRECISION_LONG = 2116;
    private const int NX_DEF_PRT_SHOWGAUGE_BOOL = 2117;
    private const int NX_DEF_PRT_SHOWANGLE_BOOL = 2120;

		// This is the constructor for the derived class
		public ProtractorToolbarDefaults() : base()
		{
		}
		/// <summary>
		/// Gets or sets the Pen Width
		/// </summary>
		public int PenWidth{
      // Reads the width into a 64-bit token, either from the current layer's protractor attributes
      // or from the tool default, then narrows it to int.
      get{
        long token = 0;
        int retVal = 0;
        if(Connected){
          if(LayerBased){
            // Layer-based path: LayerId selects which layer's protractor attribute is read, so
            // LayerId must be valid whenever LayerBased is true.
            retVal = WorkerImports.WrkrGetToolAttributeLong(NotateId, LayerId, NX_TOOL_PROTRACTOR, NX_DEF_PRT_PENWIDTH_LONG, out token);
          }else{
            // Non-layer path: reads the tool-wide default for new protractors, without any layer
            // identifier.
            retVal = WorkerImports.WrkrGetToolDefaultAttribute(NotateId, NX_TOOL_PROTRACTOR, NX_DEF_PRT_PENWIDTH_LONG, out token);
          }
          // A non-zero status means the worker call failed; it is passed on unchanged, and the
          // token is still returned below if HandleNotateError returns.
          if(retVal != 0){
            ErrorHandler.HandleNotateError(retVal);
          }
          // The cast keeps only the low 32 bits in an unchecked context; for example, a token of
          // 4294967297 (0x100000001) would come back as 1.
          return (int)token;
        }else{
          // Not connected: no worker call is made, and after reporting the error the getter
          // returns 0 as its fallback.
          ErrorHandler.HandleNotateError(NX_ERROR_NOT_INITIALIZED);
          return 0;
        }
      } set{
        // The setter follows the same layer-or-default branch as the getter, with the value sent
        // to the matching Set call.
        if(Connected){
          int retVal = 0;
          if(LayerBased){
            // Casting int to ulong sign-extends, so a width of 5 is sent as 5, while -1 would be
            // sent as 18446744073709551615.
            retVal = WorkerImports.WrkrSetToolAttributeLong(NotateId, LayerId, NX_TOOL_PROTRACTOR, NX_DEF_PRT_PENWIDTH_LONG, (ulong)value);
          }else{
            retVal = WorkerImports.WrkrSetToolDefaultAttribute(NotateId, NX_TOOL_PROTRACTOR, NX_DEF_PRT_PENWIDTH_LONG, (ulong)value);
          }
          if(retVal != 0){
            ErrorHandler.HandleNotateError(retVal);
          }
        }else{
          ErrorHandler.HandleNotateError(NX_ERROR_NOT_INITIALIZED);
        }
      }
		}
    /// <summary>
    ///  Gets or sets the Text Font
    /// </summary>
    public Font TextFont
    {
      // Fetches a GDI font handle from the worker and converts it into a managed Font that the
      // caller then owns.
      get
      {
        int retVal = 0;
        System.IntPtr lpHFONT;
        // Placeholder Font, returned only on the not-connected path; otherwise it is disposed and
        // replaced.
        Font result = new Font("Courier New",12);
        
        if (Connected)
        {
          if (LayerBased)
          {
            // Layer fonts use a generic per-layer call keyed by the tool id, while the default
            // path uses a protractor-specific function.
            retVal = WorkerImports.WrkrGetLayerFont(NotateId, LayerId, NX_TOOL_PROTRACTOR, out lpHFONT);
          }
          else
          {
            retVal = WorkerImports.WrkrGetDefaultProtractorFont(NotateId, out lpHFONT);
          }

          // On failure the error is reported, but if HandleNotateError returns, the code below
          // still converts whatever handle the call produced.
          if(retVal !=0)
          {
            ErrorHandler.HandleNotateError(retVal);
          }

          // The placeholder is disposed before being replaced, so the GDI resources it holds are
          // released rather than left for the finalizer.
          result.Dispose();
          // Builds the managed Font from the native handle; this must happen before the handle is
          // deleted on the next step.
          result = HelperNX.FontFromHfont(lpHFONT);
          
          // Releases the HFONT the worker handed back once it has been converted, so each read
          // does not leave a GDI object behind.
          WorkerImports.DeleteObject(lpHFONT);
          return result;
        }
        else 
        {
          ErrorHandler.HandleNotateError(NX_ERROR_NOT_INITIALIZED);
          // The caller receives the 12-point Courier New placeholder and is responsible for
          // disposing it like any other returned Font.
          return result;
        }
      }
      set
      {
        // The null check runs before the Connected check, so a null Font throws
        // ArgumentNullException even when not connected, and nothing is reported to ErrorHandler.
        if(value == null)
        {
          throw new System.ArgumentNullException("value", "TextFont");
        }
        if (Connected)
        {
          int retVal = 0;
          if (LayerBased)
          {
            // Font.ToHfont creates a new GDI font handle that the caller must free; the handle is
            // deleted right after the worker call returns.
            System.IntPtr lpFont = value.ToHfont();
            retVal = WorkerImports.WrkrSetLayerFont(NotateId, LayerId, NX_TOOL_PROTRACTOR, lpFont);
            WorkerImports.DeleteObject(lpFont);
          }
          else
          {
            // Same handle lifetime as the layer branch: the handle is created, passed to the
            // default-font setter, then deleted whatever status the call returned.
            System.IntPtr lpFont = value.ToHfont();
            retVal = WorkerImports.WrkrSetDefaultProtractorFont(NotateId, lpFont);
            WorkerImports.DeleteObject(lpFont);
          }

          if (retVal !=0)
          {
            ErrorHandler.HandleNotateError(retVal);
          }
        }
        else
        {
          ErrorHandler.HandleNotateError(NX_ERROR_NOT_INITIALIZED);
        }
      }
    }
    /// <summary>
    ///  Gets or sets the Pen Color
    /// </summary>
    public Color PenColor
    {
      // Reads the pen color as an integer from the layer or the default, then unpacks it with
      // ColorTranslator.FromOle.
      get
      {
        Color result;
        int retVal = 0;
        long lPen = 0;
        // Color.Black is the fallback returned when not connected.
        result = Color.Black;
        
        if (Connected)
        {
          if(LayerBased){
            retVal = WorkerImports.WrkrGetToolAttributeLong(NotateId, LayerId, NX_TOOL_PROTRACTOR, NX_DEF_PRT_PENCOLOR_LONG, out lPen);
          }else{
            retVal = WorkerImports.WrkrGetToolDefaultAttribute(NotateId,NX_TOOL_PROTRACTOR, NX_DEF_PRT_PENCOLOR_LONG, out lPen);
          }
          // The conversion runs before the status check, so a Color is built from whatever value
          // the call left. For example, 255 (0x0000FF in 0x00BBGGRR order) becomes red.
          result = ColorTranslator.FromOle((int) lPen);
          if (retVal !=0)
          {
            ErrorHandler.HandleNotateError(retVal);
          }
          return result;
        }
        else 
        {
          ErrorHandler.HandleNotateError(NX_ERROR_NOT_INITIALIZED);
          return result;
        }
      }
      // Writes the pen color packed by ColorTranslator.ToWin32 into the layer attribute or the
      // tool default.
      set
      {
        if (Connected)
        {
          int retVal = 0;
          if (LayerBased)
          {
            // ToWin32 packs the color as 0x00BBGGRR, so Color.Red (255,0,0) is sent as 255 and
            // Color.Blue (0,0,255) as 16711680. The alpha channel is not part of the packed value.
            retVal = WorkerImports.WrkrSetToolAttributeLong(NotateId, LayerId, NX_TOOL_PROTRACTOR, NX_DEF_PRT_PENCOLOR_LONG, (ulong)ColorTranslator.ToWin32(value));
          }
          else 
          {
            retVal = WorkerImports.WrkrSetToolDefaultAttribute(NotateId, NX_TOOL_PROTRACTOR, NX_DEF_PRT_PENCOLOR_LONG, (ulong)ColorTranslator.ToWin32(value));
          }
          
          if (retVal !=0)
          {
            ErrorHandler.HandleNotateError(retVal);
          }
        }else{
          ErrorHandler.HandleNotateError(NX_ERROR_NOT_INITIALIZED);
        }
      }
    }

    /// <summary>
    ///  Gets or sets the Text color 
    /// </summary>
    public Color TextColor
    {
      // Same read path as PenColor, but it addresses the text-color attribute of the protractor's
      // measurement label.
      get
      {
        Color result;
        int retVal = 0;
        long lText = 0;
        result = Color.Black;
        
        if (Connected)
        {
          if(LayerBased){
            retVal = WorkerImports.WrkrGetToolAttributeLong(NotateId, LayerId, NX_TOOL_PROTRACTOR, NX_DEF_PRT_TEXTCOLOR_LONG, out lText);
          }else{
            retVal = WorkerImports.WrkrGetToolDefaultAttribute(NotateId, NX_TOOL_PROTRACTOR, NX_DEF_PRT_TEXTCOLOR_LONG, out lText);
          }
 
          // The packed value is unpacked with FromOle before the status is examined, mirroring
          // PenColor.
          result = ColorTranslator.FromOle((int) lText);
          
          if (retVal !=0)
          {
            ErrorHandler.HandleNotateError(retVal);
          }
          return result;
        }
        else 
        {
          ErrorHandler.HandleNotateError(NX_ERROR_NOT_INITIALIZED);
          return result;
        }
      }
      // Writes the text color with the same ToWin32 packing as PenColor.
      set
      {
        if (Connected)
        {
          int retVal = 0;
          if (LayerBased)
          {
            retVal = WorkerImports.WrkrSetToolAttributeLong(NotateId, LayerId, NX_TOOL_PROTRACTOR, NX_DEF_PRT_TEXTCOLOR_LONG, (ulong)ColorTranslator.ToWin32(value));
          }
          else 
          {
            retVal = WorkerImports.WrkrSetToolDefaultAttribute(NotateId, NX_TOOL_PROTRACTOR, NX_DEF_PRT_TEXTCOLOR_LONG, (ulong)ColorTranslator.ToWin32(value));
          } 
          if (retVal !=0)
          {
            ErrorHandler.HandleNotateError(retVal);
          }
        }
        else 
        {
          ErrorHandler.HandleNotateError(NX_ERROR_NOT_INITIALIZED);
        }
      }
    }

    /// <summary>
    ///  Gets or sets the back color 
    /// </summary>
    public Color BackColor
    {
      // Same read path as the other colors, using the back-color attribute; the fallback when not
      // connected is also Color.Black.
      get
      {
        Color result;
        int retVal = 0;
        long lBack = 0;
        result = Color.Black;
        
        if (Connected)
        {
          if(LayerBased){
            retVal = WorkerImports.WrkrGetToolAttributeLong(NotateId, LayerId, NX_TOOL_PROTRACTOR, NX_DEF_PRT_BACKCOLOR_LONG, out lBack);
          }else{
            retVal = WorkerImports.WrkrGetToolDefaultAttribute(NotateId, NX_TOOL_PROTRACTOR, NX_DEF_PRT_BACKCOLOR_LONG, out lBack);
          }

          // The value is unpacked the same way, so 65280 (0x00FF00) reads back as pure green.
          result = ColorTranslator.FromOle((int) lBack);
          
          if (retVal !=0)
          {
            ErrorHandler.HandleNotateError(retVal);
          }
          return result;
        }
        else 
        {
          ErrorHandler.HandleNotateError(NX_ERROR_NOT_INITIALIZED);
          return result;
        }
      }
      // Writes the back color packed by ToWin32, into the layer attribute or the tool default.
      set
      {
        if (Connected)
        {
          int retVal = 0;
          if (LayerBased)
          {
            retVal = WorkerImports.WrkrSetToolAttributeLong(NotateId, LayerId, NX_TOOL_PROTRACTOR, NX_DEF_PRT_BACKCOLOR_LONG, (ulong)ColorTranslator.ToWin32(value));
          }
          else 
          {
            retVal = WorkerImports.WrkrSetToolDefaultAttribute(NotateId, NX_TOOL_PROTRACTOR, NX_DEF_PRT_BACKCOLOR_LONG, (ulong)ColorTranslator.ToWin32(value));
          } 
          if (retVal !=0)
          {
            ErrorHandler.HandleNotateError(retVal);
          }
        }
        else 
        {
          ErrorHandler.HandleNotateError(NX_ERROR_NOT_INITIALIZED);
        }
      }
    }
    /// <summary>
    ///  Gets or sets the Back Style
    /// </summary>
    public BackStyle BackStyle
    {
      // Reads the background style as an integer and casts it to the BackStyle enum.
      get
      {
        BackStyle result;
        int retVal = 0;
        long lBackStyle = 0;
        
        if (Connected)
        {
          if(LayerBased){
            retVal = WorkerImports.WrkrGetToolAttributeLong(NotateId, LayerId, NX_TOOL_PROTRACTOR, NX_DEF_PRT_BACKSTYLE_LONG, out lBackStyle);
          }else{
            retVal = WorkerImports.WrkrGetToolDefaultAttribute(NotateId, NX_TOOL_PROTRACTOR, NX_DEF_PRT_BACKSTYLE_LONG, out lBackStyle);
          }
          
          if (retVal !=0)
          {
            ErrorHandler.HandleNotateError(retVal);
          }
          
          // Unlike the color getters, the cast happens after the status check. An enum cast does
          // not validate, so a number with no matching BackStyle member passes through as that raw
          // value.
          result = (BackStyle)lBackStyle;
                    
          return result;
        }
        else 
        {
          ErrorHandler.HandleNotateError(NX_ERROR_NOT_INITIALIZED);
          // default(BackStyle) is the enum's zero value, which is what callers see when not
          // connected.
          return default(Drarivan.NotateXpressSdk.BackStyle);
        }
      }
      // Sends the enum's underlying number, widened to ulong, to the layer attribute or the tool
      // default.
      set
      {
        if (Connected)
        {
          int retVal = 0;
          if (LayerBased)
          {
            retVal = WorkerImports.WrkrSetToolAttributeLong(NotateId, LayerId, NX_TOOL_PROTRACTOR, NX_DEF_PRT_BACKSTYLE_LONG, (ulong)value);
          }
          else 
          {
            retVal = WorkerImports.WrkrSetToolDefaultAttribute(NotateId, NX_TOOL_PROTRACTOR, NX_DEF_PRT_BACKSTYLE_LONG, (ulong)value);
          } 
          if (retVal !=0)
          {
            ErrorHandler.HandleNotateError(retVal);
          }
        }
        else 
        {
          ErrorHandler.HandleNotateError(NX_ERROR_NOT_INITIALIZED);
        }
      }
    }

    /// <summary>
    /// Gets or sets the Pen Style
    /// </summary>
    public PenStyle PenStyle
    {
      // Reads the pen style as an integer and casts it to PenStyle, with the same unchecked cast
      // behaviour as BackStyle.
      get
      {
        PenStyle result;
        int retVal = 0;
        long lPenStyle = 0;
       
        
        if (Connected)
        {
          if(LayerBased){
            retVal = WorkerImports.WrkrGetToolAttributeLong(NotateId, LayerId, NX_TOOL_PROTRACTOR, NX_DEF_PRT_PENSTYLE_LONG, out lPenStyle);
          }else{
            retVal = WorkerImports.WrkrGetToolDefaultAttribute(NotateId, NX_TOOL_PROTRACTOR, NX_DEF_PRT_PENSTYLE_LONG, out lPenStyle);
          }

          if (retVal !=0)
          {
            ErrorHandler.HandleNotateError(retVal);
          }
          
          // The cast runs after the error check, so the returned value is whatever integer the
          // call produced.
          result = (PenStyle)lPenStyle;
                    
          return result;
        }
        else 
        {
          ErrorHandler.HandleNotateError(NX_ERROR_NOT_INITIALIZED);
          // Falls back to the enum's zero value when not connected.
          return default(Drarivan.NotateXpressSdk.PenStyle);
        }
      }
      // Writes the PenStyle's underlying number, widened to ulong.
      set
      {
        if (Connected)
        {
          int retVal = 0;
          if (LayerBased)
          {
            retVal = WorkerImports.WrkrSetToolAttributeLong(NotateId, LayerId, NX_TOOL_PROTRACTOR, NX_DEF_PRT_PENSTYLE_LONG, (ulong)value);
          }
          else 
          {
            retVal = WorkerImports.WrkrSetToolDefaultAttribute(NotateId, NX_TOOL_PROTRACTOR, NX_DEF_PRT_PENSTYLE_LONG, (ulong)value);
          } 
          if (retVal !=0)
          {
            ErrorHandler.HandleNotateError(retVal);
          }
        }
        else 
        {
          ErrorHandler.HandleNotateError(NX_ERROR_NOT_INITIALIZED);
        }
      }
    }

    /// <summary>
    ///  Gets or sets the Fill Style
    /// </summary>
    public PenFillStyle PenFillStyle
    {
      // Reads the pen fill style through the fill attribute and casts it to PenFillStyle.
      get
      {
        PenFillStyle result;
        int retval;
        long lPenFillStyle = 0;
        
        if (Connected)
        {
          if(LayerBased){
            retval = WorkerImports.WrkrGetToolAttributeLong(NotateId, LayerId, NX_TOOL_PROTRACTOR, NX_DEF_PRT_PENFILL_LONG, out lPenFillStyle);
          }else{
            retval = WorkerImports.WrkrGetToolDefaultAttribute(NotateId, NX_TOOL_PROTRACTOR, NX_DEF_PRT_PENFILL_LONG, out lPenFillStyle);
          }

          if (retval !=0)
          {
            ErrorHandler.HandleNotateError(retval);
          }
          
          // No range check is made, so an unknown number from the worker is returned as an unnamed
          // PenFillStyle value.
          result = (PenFillStyle)lPenFillStyle;
                    
          return result;
        }
        else 
        {
          ErrorHandler.HandleNotateError(NX_ERROR_NOT_INITIALIZED);
          // Zero-valued PenFillStyle fallback for the not-connected case.
          return default(Drarivan.NotateXpressSdk.PenFillStyle);
        }
      }
      // Writes the fill style's underlying number, widened to ulong.
      set
      {
        if (Connected)
        {
          int retVal = 0;
          if (LayerBased)
          {
            retVal = WorkerImports.WrkrSetToolAttributeLong(NotateId, LayerId, NX_TOOL_PROTRACTOR, NX_DEF_PRT_PENFILL_LONG, (ulong)value);
          }
          else 
          {
            retVal = WorkerImports.WrkrSetToolDefaultAttribute(NotateId, NX_TOOL_PROTRACTOR, NX_DEF_PRT_PENFILL_LONG, (ulong)value);
          } 
          if (retVal !=0)
          {
            ErrorHandler.HandleNotateError(retVal);
          }
        }
        else 
        {
          ErrorHandler.HandleNotateError(NX_ERROR_NOT_INITIALIZED);
        }
      }
    }

    /// <summary>
    ///  Gets or sets the begin point style of the protractor
    /// </summary>
    public EndPointStyle BeginPointStyle
    {
      // Reads the begin point style of the protractor as an integer and casts it to EndPointStyle;
      // the begin and end points share that enum but use separate attribute ids.
      get
      {
        EndPointStyle result;
        int retval = 0;
        long lBeginPointStyle = 0;
       
        if (Connected)
        {
          if(LayerBased){
            retval = WorkerImports.WrkrGetToolAttributeLong(NotateId, LayerId, NX_TOOL_PROTRACTOR, NX_DEF_PRT_BEGINSTYLE_LONG, out lBeginPointStyle);
          }else{
            retval = WorkerImports.WrkrGetToolDefaultAttribute(NotateId, NX_TOOL_PROTRACTOR, NX_DEF_PRT_BEGINSTYLE_LONG, out lBeginPointStyle);
          }
          
          if (retval !=0)
          {
            ErrorHandler.HandleNotateError(retval);
          }
          
          result = (EndPointStyle)lBeginPointStyle;
                    
          return result;
        }
        else 
        {
          ErrorHandler.HandleNotateError(NX_ERROR_NOT_INITIALIZED);
          // This getter falls back to the named member Plain rather than default(EndPointStyle),
          // matching the EndPointStyle property below.
          return Drarivan.NotateXpressSdk.EndPointStyle.Plain;
        }
      }
      // Writes the begin point style using the BEGINSTYLE id. Sending the ENDSTYLE id here would
      // change the other end of the protractor.
      set
      {
        if (Connected)
        {
          int retVal = 0;
          if (LayerBased)
          {
            retVal = WorkerImports.WrkrSetToolAttributeLong(NotateId, LayerId, NX_TOOL_PROTRACTOR, NX_DEF_PRT_BEGINSTYLE_LONG, (ulong)value);
          }
          else 
          {
            retVal = WorkerImports.WrkrSetToolDefaultAttribute(NotateId, NX_TOOL_PROTRACTOR, NX_DEF_PRT_BEGINSTYLE_LONG, (ulong)value);
          }   
          if (retVal !=0)
          {
            ErrorHandler.HandleNotateError(retVal);
          }
        }
        else 
        {
          ErrorHandler.HandleNotateError(NX_ERROR_NOT_INITIALIZED);
        }
      }
    }

    /// <summary>
    ///  Gets or sets the end point style of the protractor
    /// </summary>
    public EndPointStyle EndPointStyle
    {
      // Same logic as BeginPointStyle but keyed by the ENDSTYLE attribute; the property shares its
      // name with its enum type.
      get
      {
        EndPointStyle result;
        int retVal = 0;
        long lEndPointStyle = 0;
       
        
        if (Connected)
        {
          if(LayerBased){
            retVal = WorkerImports.WrkrGetToolAttributeLong(NotateId, LayerId, NX_TOOL_PROTRACTOR, NX_DEF_PRT_ENDSTYLE_LONG, out lEndPointStyle);
          }else{
            retVal = WorkerImports.WrkrGetToolDefaultAttribute(NotateId, NX_TOOL_PROTRACTOR, NX_DEF_PRT_ENDSTYLE_LONG, out lEndPointStyle);
          }

          if (retVal !=0)
          {
            ErrorHandler.HandleNotateError(retVal);
          }
          
          result = (EndPointStyle)lEndPointStyle;
                    
          return result;
        }
        else 
        {
          ErrorHandler.HandleNotateError(NX_ERROR_NOT_INITIALIZED);
          // Falls back to EndPointStyle.Plain when not connected, like the begin style.
          return Drarivan.NotateXpressSdk.EndPointStyle.Plain;
        }
      }
      // Writes the end point style's underlying number, widened to ulong.
      set
      {
        if (Connected)
        {
          int retVal = 0;

          if (LayerBased)
          {
            retVal = WorkerImports.WrkrSetToolAttributeLong(NotateId, LayerId, NX_TOOL_PROTRACTOR, NX_DEF_PRT_ENDSTYLE_LONG, (ulong)value);
          }
          else 
          {
            retVal = WorkerImports.WrkrSetToolDefaultAttribute(NotateId, NX_TOOL_PROTRACTOR, NX_DEF_PRT_ENDSTYLE_LONG, (ulong)value);
          }   
          if (retVal !=0)
          {
            ErrorHandler.HandleNotateError(retVal);
          }
        }
        else 
        {
          ErrorHandler.HandleNotateError(NX_ERROR_NOT_INITIALIZED);
        }
      }
    }

    /// <summary>
    ///  Gets or sets the protractor gauge length 
    /// </summary>
    public int GaugeLength
    {
      // Reads the gauge length straight into the long result and narrows it to int, like PenWidth.
      get
      {
        long result = 0;
        int retVal = 0;
        if(Connected){
          if(LayerBased){
            retVal = WorkerImports.WrkrGetToolAttributeLong(NotateId, LayerId, NX_TOOL_PROTRACTOR, NX_DEF_PRT_GLENGTH_LONG, out result);
          }else{
            retVal = WorkerImports.WrkrGetToolDefaultAttribute(NotateId, NX_TOOL_PROTRACTOR, NX_DEF_PRT_GLENGTH_LONG, out result);
          }
          
          if (retVal != 0) 
          {
            ErrorHandler.HandleNotateError(retVal);
          }
          
          // The narrowing drops the bits above 32 in an unchecked context, so only values within
          // the int range survive unchanged.
          return (int)result;
        }else{        
          ErrorHandler.HandleNotateError(NX_ERROR_NOT_INITIALIZED);          
          return 0;
        }
      }
      // Sends the length sign-extended to ulong; negative inputs become very large unsigned
      // numbers, and no range check is made here.
      set
      {
        if(Connected){
          int retVal = 0;
          if(LayerBased){   
            retVal = WorkerImports.WrkrSetToolAttributeLong(NotateId, LayerId, NX_TOOL_PROTRACTOR, NX_DEF_PRT_GLENGTH_LONG, (ulong) value);
          }else{ 
            retVal = WorkerImports.WrkrSetToolDefaultAttribute(NotateId, NX_TOOL_PROTRACTOR, NX_DEF_PRT_GLENGTH_LONG, (ulong) value);
          }
          if (retVal != 0) 
          {
            ErrorHandler.HandleNotateError(retVal);
          }
        }else{  
          ErrorHandler.HandleNotateError(NX_ERROR_NOT_INITIALIZED);
        }
      }
    }

    /// <summary>
    ///  Gets or sets the protractor measurement unit 
    /// </summary>
    public MeasurementUnit MeasurementUnit
    {
      // Reads the measurement unit as an integer and casts it to MeasurementUnit without
      // validating it.
      get
      {
        MeasurementUnit result;
        int retVal = 0;
        long lMeasureUnit = 0;
        
        if (Connected)
        {
          if(LayerBased){
            retVal = WorkerImports.WrkrGetToolAttributeLong(NotateId, LayerId, NX_TOOL_PROTRACTOR, NX_DEF_PRT_UNITS_LONG, out lMeasureUnit);
          }else{
            retVal = WorkerImports.WrkrGetToolDefaultAttribute(NotateId, NX_TOOL_PROTRACTOR, NX_DEF_PRT_UNITS_LONG, out lMeasureUnit);
          }
          
          if (retVal !=0)
          {
            ErrorHandler.HandleNotateError(retVal);
          }
          
          result = (MeasurementUnit)lMeasureUnit;
                    
          return result;
        }
        else 
        {
          ErrorHandler.HandleNotateError(NX_ERROR_NOT_INITIALIZED);
          // Returns the enum's zero value when not connected.
          return default(Drarivan.NotateXpressSdk.MeasurementUnit);
        }
      }
      // Writes the unit's underlying number, widened to ulong.
      set
      {
        if (Connected)
        {
          int retVal = 0;
          if (LayerBased)
          {
            retVal = WorkerImports.WrkrSetToolAttributeLong(NotateId, LayerId, NX_TOOL_PROTRACTOR, NX_DEF_PRT_UNITS_LONG, (ulong)value);
          }
          else 
          {
            retVal = WorkerImports.WrkrSetToolDefaultAttribute(NotateId, NX_TOOL_PROTRACTOR, NX_DEF_PRT_UNITS_LONG, (ulong)value);
          }
          if (retVal !=0)
          {
            ErrorHandler.HandleNotateError(retVal);
          }
        }
        else 
        {
          ErrorHandler.HandleNotateError(NX_ERROR_NOT_INITIALIZED);
        }
      }
    }

    /// <summary>
    ///  Gets or sets the protractor precision 
    /// </summary>
    public int Precision
    {
      // Reads the precision value, stored as a long attribute, narrowed to int.
      get
      {
        long result = 0;
        int retVal = 0;
        if(Connected){
          if(LayerBased){
            retVal = WorkerImports.WrkrGetToolAttributeLong(NotateId, LayerId, NX_TOOL_PROTRACTOR, NX_DEF_PRT_PRECISION_LONG, out result);
          }else{
            retVal = WorkerImports.WrkrGetToolDefaultAttribute(NotateId, NX_TOOL_PROTRACTOR, NX_DEF_PRT_PRECISION_LONG, out result);
          }
          if (retVal != 0) 
          {
            ErrorHandler.HandleNotateError(retVal);
          }
          // Returns the narrowed value even after a failed call, if HandleNotateError returns.
          return (int)result;
        }else{     
          ErrorHandler.HandleNotateError(NX_ERROR_NOT_INITIALIZED);        
          return 0;
        }
      }
      // Writes the precision sign-extended to ulong; for example, 2 is sent as 2.
      set
      {
        if(Connected){
          int retVal = 0;
          if(LayerBased){
            retVal = WorkerImports.WrkrSetToolAttributeLong(NotateId, LayerId, NX_TOOL_PROTRACTOR, NX_DEF_PRT_PRECISION_LONG, (ulong) value);
          }else{
            retVal = WorkerImports.WrkrSetToolDefaultAttribute(NotateId, NX_TOOL_PROTRACTOR, NX_DEF_PRT_PRECISION_LONG, (ulong) value);
          } 
          if (retVal != 0) 
          {
            ErrorHandler.HandleNotateError(retVal);
          }
        }else{ 
          ErrorHandler.HandleNotateError(NX_ERROR_NOT_INITIALIZED);
        }
      }
    }

    /// <summary>
    ///  Sets or gets whether or not to show the abbreviations next to the lengths in the protractor 
    /// </summary>
    public bool ShowAbbreviation
    {
      // Uses the Bool worker calls, so the value needs no conversion; result starts false and is
      // filled by the out parameter.
      get
      {
        bool result = false;
        int retVal = 0;
        
        if(Connected)
        {
          if(LayerBased){
            // The layer and default paths differ only in whether LayerId is passed.
            retVal = WorkerImports.WrkrGetToolAttributeBool(NotateId, LayerId, NX_TOOL_PROTRACTOR, NX_DEF_PRT_SHOWABBREV_BOOL, out result);
          }else{
            retVal = WorkerImports.WrkrGetToolDefaultAttributeBool(NotateId, NX_TOOL_PROTRACTOR,  NX_DEF_PRT_SHOWABBREV_BOOL, out result);
          }

          if (retVal != 0) 
          {
            ErrorHandler.HandleNotateError(retVal);
          }
          return result;
        }
        else
        {
          ErrorHandler.HandleNotateError(NX_ERROR_NOT_INITIALIZED);        
          // Returns false when not connected, the same as the initial value of result.
          return false;
        }
      }
      // Writes the flag unchanged through the Bool setter matching the LayerBased branch.
      set
      {
        if (Connected)
        {
          int retVal = 0;
          if(LayerBased){
            retVal = WorkerImports.WrkrSetToolAttributeBool(NotateId, LayerId, NX_TOOL_PROTRACTOR, NX_DEF_PRT_SHOWABBREV_BOOL, value);
          }else{
            retVal = WorkerImports.WrkrSetToolDefaultAttributeBool(NotateId, NX_TOOL_PROTRACTOR,  NX_DEF_PRT_SHOWABBREV_BOOL, value);
          } 
          if (retVal != 0) 
          {
            ErrorHandler.HandleNotateError(retVal);
          }
        }
        else
        {
          ErrorHandler.HandleNotateError(NX_ERROR_NOT_INITIALIZED);
        }
      }
    }

    /// <summary>
    ///  Sets or gets whether or not to show the gauge of the protractor 
    /// </summary>
    public bool ShowGauge
    {
      // Reads the show-gauge flag with the same Bool-call pattern as ShowAbbreviation.
      get
      {
        bool result = false;
        int retVal = 0;
        if(Connected)
        {          
          if (LayerBased)
          {
            
            retVal = WorkerImports.WrkrGetToolAttributeBool(NotateId, LayerId, NX_TOOL_PROTRACTOR, NX_DEF_PRT_SHOWGAUGE_BOOL, out result);
          }
          else{
            retVal = WorkerImports.WrkrGetToolDefaultAttributeBool(NotateId, NX_TOOL_PROTRACTOR,  NX_DEF_PRT_SHOWGAUGE_BOOL, out result);
          }
          
          if (retVal != 0) 
          {
            ErrorHandler.HandleNotateError(retVal);
          }
          return result;
        }
        else
        {
          ErrorHandler.HandleNotateError(NX_ERROR_NOT_INITIALIZED);        
          return false;
        }
      }
      // Writes the show-gauge flag to the layer attribute or the tool default.
      set
      {
        if (Connected)
        {
          int retVal = 0;
          if (LayerBased)
          {
            retVal = WorkerImports.WrkrSetToolAttributeBool(NotateId, LayerId, NX_TOOL_PROTRACTOR, NX_DEF_PRT_SHOWGAUGE_BOOL, value);
          }
          else{
            
            retVal = WorkerImports.WrkrSetToolDefaultAttributeBool(NotateId, NX_TOOL_PROTRACTOR,  NX_DEF_PRT_SHOWGAUGE_BOOL, value);
          } 
          if (retVal != 0) 
          {
            ErrorHandler.HandleNotateError(retVal);
          }
        }
        else
        {
          ErrorHandler.HandleNotateError(NX_ERROR_NOT_INITIALIZED);        
        }
      }
    }

    /// <summary>
    ///  Sets or gets whether or not to show the protractor angle
    /// </summary>
    public bool ShowAngle
    {
      // Reads the show-angle flag with the same Bool-call pattern; the fallback when not connected
      // is false.
      get
      {
        bool result = false;
        int retVal = 0;
        if(Connected)
        {
          if(LayerBased){
            retVal = WorkerImports.WrkrGetToolAttributeBool(NotateId, LayerId, NX_TOOL_PROTRACTOR, NX_DEF_PRT_SHOWANGLE_BOOL, out result);
          }else{
            retVal = WorkerImports.WrkrGetToolDefaultAttributeBool(NotateId, NX_TOOL_PROTRACTOR,  NX_DEF_PRT_SHOWANGLE_BOOL, out result);
          }
          
          if (retVal != 0) 
          {
            ErrorHandler.HandleNotateError(retVal);
          }
          return result;
        }
        else
        {
          ErrorHandler.HandleNotateError(NX_ERROR_NOT_INITIALIZED);        
          return false;
        }
      }
      // Writes the show-angle flag; as with every setter here, a non-zero status goes to
      // HandleNotateError.
      set
      {
        if (Connected)
        {
          int retVal = 0;
          if (LayerBased)
          {
            retVal = WorkerImports.WrkrSetToolAttributeBool(NotateId, LayerId, NX_TOOL_PROTRACTOR, NX_DEF_PRT_SHOWANGLE_BOOL, value);
          }
          else 
          {
            retVal = WorkerImports.WrkrSetToolDefaultAttributeBool(NotateId, NX_TOOL_PROTRACTOR,  NX_DEF_PRT_SHOWANGLE_BOOL, value);
          }
          if (retVal != 0)
          {
            ErrorHandler.HandleNotateError(retVal);
          }
        }
        else
        {
          ErrorHandler.HandleNotateError(NX_ERROR_NOT_INITIALIZED);        
        }
      }
    }
	}
}
