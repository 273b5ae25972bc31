/*
 * Reads and writes the polyline tool's toolbar defaults (pen width, pen color, pen style and pen
 * fill style) in the native worker through WorkerImports, and keeps none of these values in the
 * object itself. Every accessor first checks Connected. When it is false, it reports
 * NXERR_NOTATEOBJECTNOINIT to ErrorHandler, and a getter then returns 0, Black or the enum value
 * 0. When connected, LayerBased chooses between the per-layer tool attribute calls, which take
 * LayerId, and the tool-wide default calls, which do not. Every call uses
 * ToolbarDefaultIds.PolyLineTool as the tool key, and any nonzero result code goes to
 * ErrorHandler.HandleNotateError.
 */
namespace Drarivan.NotateXpressSdk {
    using Drarivan.NotateXpressSdk;
    
    
    /// <summary>
    /// Namespace:	<code>Drarivan.NotateXpressSdk</code><BR></BR>
    /// <BR></BR>
    /// Class:			<code>PolyLineToolbarDefaults</code><BR></BR>
    /// <BR></BR>
    /// Summary:		Default behaviors of a polyline with the toolbar.
    /// <p>Use this class to change the default behaviors of the polyline when used in 
    /// conjunction with the toolbar. The properties have no meaning given to an object 
    /// on an image, it simply tells the toolbar how to place each element when using 
    /// the PolyLine object.</p>
    /// </summary>
    public class PolyLineToolbarDefaults : Drarivan.NotateXpressSdk.BaseToolbarDefaults {
        
        /// <summary>
        /// Holds no state of its own; NotateId, LayerId, Connected and LayerBased are all read from
        /// the base class when an accessor runs.
        /// </summary>
        public PolyLineToolbarDefaults() {
        }
        
        /// <summary>
        /// Property:	<code> PenWidth </code>
        /// <P></P>Summary: The width of the polyline.
        /// Same as PolyLine->PenWidth
        /// </summary>
        public int PenWidth {
            // Each read goes to the worker, so two reads in a row can differ if the toolbar
            // default changed in between.
            get {
                long tempValue = 0;
                if (this.Connected) {
                    int e;
                    // The layer-based branch reads the value stored for LayerId on this tool; the
                    // other branch reads the single default shared across the Notate object.
                    if (this.LayerBased) {
                        e = WorkerImports.WrkrGetToolAttributeLong(NotateId, LayerId, 
                            ToolbarDefaultIds.PolyLineTool, DefaultLayerAttribs.Width, 
                            out tempValue);
                    }
                    else {
                        e = WorkerImports.WrkrGetToolDefaultAttribute(NotateId, ToolbarDefaultIds.PolyLineTool
                            , DefaultLayerAttribs.Width, out tempValue);
                    }
                    // The error is reported before the return, so if the handler returns normally,
                    // the caller still gets whatever tempValue holds, which starts at 0.
                    if ((e != 0)) {
                        ErrorHandler.HandleNotateError(e);
                    }
                    // The worker returns a 64-bit long, and this cast keeps only its low 32 bits.
                    return ((int)(tempValue));
                }
                // Reached only when Connected is false; the 0 below is returned only if the
                // handler does not leave the getter first.
                ErrorHandler.HandleNotateError(ErrorConstants.NXERR_NOTATEOBJECTNOINIT);
                return 0;
            }
            // Unlike PolyLineTool.PenWidth, the value is not kept locally when disconnected, so a
            // set made before connecting is lost.
            set {
                if (this.Connected) {
                    int e;
                    if (this.LayerBased) {
                        // The unchecked int-to-ulong cast sign-extends, so a width of -1 reaches
                        // the worker as 18446744073709551615, while 5 stays 5.
                        e = WorkerImports.WrkrSetToolAttributeLong(NotateId, LayerId, ToolbarDefaultIds.PolyLineTool
                            , DefaultLayerAttribs.Width, ((ulong)(value)));
                    }
                    else {
                        e = WorkerImports.WrkrSetToolDefaultAttribute(NotateId, ToolbarDefaultIds.PolyLineTool, 
                            DefaultLayerAttribs.Width, ((ulong)(value)));
                    }
                    if ((e != 0)) {
                        ErrorHandler.HandleNotateError(e);
                    }
                }
                else {
                    ErrorHandler.HandleNotateError(ErrorConstants.NXERR_NOTATEOBJECTNOINIT);
                }
            }
        }
        
        /// <summary>
        /// Property:	<code> PenColor </code>
        /// <P></P>Summary: The Color of the Polyline.
        /// Same as PolyLine->PenColor
        /// </summary>
        public System.Drawing.Color PenColor {
            get {
                System.Drawing.Color tempColor = new System.Drawing.Color();
                long tempValue = 0;
                // Black is the fallback returned when the object is not connected.
                tempColor = System.Drawing.Color.Black;
                if (this.Connected) {
                    int e;
                    if (this.LayerBased) {
                        e = WorkerImports.WrkrGetToolAttributeLong(NotateId, LayerId, 
                            ToolbarDefaultIds.PolyLineTool, DefaultLayerAttribs.PenColor, 
                            out tempValue);
                    }
                    else {
                        e = WorkerImports.WrkrGetToolDefaultAttribute(NotateId, ToolbarDefaultIds.PolyLineTool
                            , DefaultLayerAttribs.PenColor, out tempValue);
                    }
                    // The stored value is a Win32 COLORREF, laid out as 0x00BBGGRR, and FromOle
                    // reads it back into a Color. For example, 0x0000FF gives red 255, green 0,
                    // blue 0. This conversion runs before the result code is checked.
                    tempColor = System.Drawing.ColorTranslator.FromOle(((int)(tempValue)));
                    if ((e != 0)) {
                        ErrorHandler.HandleNotateError(e);
                    }
                    return tempColor;
                }
                ErrorHandler.HandleNotateError(ErrorConstants.NXERR_NOTATEOBJECTNOINIT);
                return tempColor;
            }
            // Only red, green and blue are written. ToWin32 drops alpha, so a half-transparent
            // color reads back fully opaque.
            set {
                if (this.Connected) {
                    int e;
                    if (this.LayerBased) {
                        // ToWin32 returns a non-negative int for any ARGB color, so the ulong cast
                        // below never sign-extends here.
                        e = WorkerImports.WrkrSetToolAttributeLong(NotateId, LayerId, ToolbarDefaultIds.PolyLineTool
                            , DefaultLayerAttribs.PenColor, ((ulong)(System.Drawing.ColorTranslator.ToWin32(value))));
                    }
                    else {
                        e = WorkerImports.WrkrSetToolDefaultAttribute(NotateId, ToolbarDefaultIds.PolyLineTool, 
                            DefaultLayerAttribs.PenColor, ((ulong)(System.Drawing.ColorTranslator.ToWin32(value))));
                    }
                    if ((e != 0)) {
                        ErrorHandler.HandleNotateError(e);
                    }
                }
                else {
                    ErrorHandler.HandleNotateError(ErrorConstants.NXERR_NOTATEOBJECTNOINIT);
                }
            }
        }
        
        /// <summary>
        /// Property:	<code> PenStyle </code>
        /// <P></P>Summary: The pen syle that will be used to draw the polyline 
        /// in annotation.
        /// Same as PolyLine->PenStyle
        /// Possible Values:<BR>
        /// ARLSOLID	Solid
        /// ARLDASH		Dashed
        /// ARLDOT		Dotted
        /// ARLDASHDOT	Alternating dash and dot
        /// ARLDASHDOTDOT	Alternating two dashes and two dots
        /// </summary>
        public PenStyle PenStyle {
            // Follows the same connected and layer-based pattern as PenWidth, but it converts the
            // stored long into the PenStyle enum.
            get {
                PenStyle tempValue;
                long tempLong = 0;
                if (this.Connected) {
                    int e;
                    if (this.LayerBased) {
                        e = WorkerImports.WrkrGetToolAttributeLong(NotateId, LayerId, 
                            ToolbarDefaultIds.PolyLineTool, DefaultLayerAttribs.PenStyle, 
                            out tempLong);
                    }
                    else {
                        e = WorkerImports.WrkrGetToolDefaultAttribute(NotateId, ToolbarDefaultIds.PolyLineTool
                            , DefaultLayerAttribs.PenStyle, out tempLong);
                    }
                    if ((e != 0)) {
                        ErrorHandler.HandleNotateError(e);
                    }
                    // The cast does not check the number against PenStyle's defined members, so an
                    // unknown stored value comes back as an unnamed enum value.
                    tempValue = ((PenStyle)(tempLong));
                    return tempValue;
                }
                ErrorHandler.HandleNotateError(ErrorConstants.NXERR_NOTATEOBJECTNOINIT);
                // (PenStyle)0 is the fallback when the object is not connected, whichever member
                // that number names.
                return ((PenStyle)(0));
            }
            // The enum value is passed to the worker as its underlying number, widened to ulong.
            set {
                if (this.Connected) {
                    int e;
                    if (this.LayerBased) {
                        e = WorkerImports.WrkrSetToolAttributeLong(NotateId, LayerId, ToolbarDefaultIds.PolyLineTool
                            , DefaultLayerAttribs.PenStyle, ((ulong)(value)));
                    }
                    else {
                        e = WorkerImports.WrkrSetToolDefaultAttribute(NotateId, ToolbarDefaultIds.PolyLineTool, 
                            DefaultLayerAttribs.PenStyle, ((ulong)(value)));
                    }
                    if ((e != 0)) {
                        ErrorHandler.HandleNotateError(e);
                    }
                }
                else {
                    ErrorHandler.HandleNotateError(ErrorConstants.NXERR_NOTATEOBJECTNOINIT);
                }
            }
        }
        
        /// <summary>
        /// Property:	<code> PenFillStyle </code>
        /// <P></P>Summary: The pen fill syle that will be used to draw the polyline 
        /// in annotation.
        /// Same as PolyLine->PenFillStyle
        ///   Possible Values:<BR>
        /// 	ARFOPAQUE	Hides the data under the polyline.
        /// 	ARFTRANS	Does not hide the data under the polyline.
        /// </summary>
        public PenFillStyle PenFillStyle {
            // Mirrors PenStyle, but reads the pen fill style attribute and converts it to
            // PenFillStyle.
            get {
                PenFillStyle tempValue;
                long tempLong = 0;
                if (this.Connected) {
                    int e;
                    if (this.LayerBased) {
                        e = WorkerImports.WrkrGetToolAttributeLong(NotateId, LayerId, 
                            ToolbarDefaultIds.PolyLineTool, DefaultLayerAttribs.PenFillStyle, 
                            out tempLong);
                    }
                    else {
                        e = WorkerImports.WrkrGetToolDefaultAttribute(NotateId, ToolbarDefaultIds.PolyLineTool
                            , DefaultLayerAttribs.PenFillStyle, out tempLong);
                    }
                    if ((e != 0)) {
                        ErrorHandler.HandleNotateError(e);
                    }
                    // As with PenStyle, any number the worker stores converts without being
                    // checked against the enum's members.
                    tempValue = ((PenFillStyle)(tempLong));
                    return tempValue;
                }
                ErrorHandler.HandleNotateError(ErrorConstants.NXERR_NOTATEOBJECTNOINIT);
                return ((PenFillStyle)(0));
            }
            // Writes either the layer's value or the shared tool default, as LayerBased selects;
            // calls made before connecting only report NXERR_NOTATEOBJECTNOINIT.
            set {
                if (this.Connected) {
                    int e;
                    if (this.LayerBased) {
                        e = WorkerImports.WrkrSetToolAttributeLong(NotateId, LayerId, ToolbarDefaultIds.PolyLineTool
                            , DefaultLayerAttribs.PenFillStyle, ((ulong)(value)));
                    }
                    else {
                        e = WorkerImports.WrkrSetToolDefaultAttribute(NotateId, ToolbarDefaultIds.PolyLineTool, 
                            DefaultLayerAttribs.PenFillStyle, ((ulong)(value)));
                    }
                    if ((e != 0)) {
                        ErrorHandler.HandleNotateError(e);
                    }
                }
                else {
                    ErrorHandler.HandleNotateError(ErrorConstants.NXERR_NOTATEOBJECTNOINIT);
                }
            }
        }
    }
}
