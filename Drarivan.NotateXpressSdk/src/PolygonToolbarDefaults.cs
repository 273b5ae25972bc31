namespace Drarivan.NotateXpressSdk {
    using Drarivan.NotateXpressSdk;
    
    
    /// <summary>
    /// Namespace:	<code>Drarivan.NotateXpressSdk</code><BR></BR>
    /// <BR></BR>
    /// Class:			<code>PolygonToolbarDefaults</code><BR></BR>
    /// <BR></BR>
    /// Summary:		Polygon default properties on the NotateXpress toolbar.
    /// <p>%INCLUDE:../../common/Example/ex_toolbardefault.txt%</p>
    /// </summary>
    public class PolygonToolbarDefaults : Drarivan.NotateXpressSdk.BaseToolbarDefaults {
        
        public PolygonToolbarDefaults() {
        }
        
        /// <summary>
        /// Property:	<code> PenWidth </code>
        /// <P></P>Summary: The width of the polygon outline.
        /// <P>The width is measured in annotation coordinates.</P>
        /// <P>This property will work only after the parent Notate object is completely 
        /// set up. This means that the parent must have at least one image attached.  
        /// The fourmat of the attached images does not matter.</P>
        /// </summary>
        public int PenWidth {
            get {
                long tempValue = 0;
                if (this.Connected) {
                    int e;
                    if (this.LayerBased) {
                        e = WorkerImports.WrkrGetToolAttributeLong(NotateId, LayerId, 
                            ToolbarDefaultIds.PolygonTool, DefaultLayerAttribs.Width, 
                            out tempValue);
                    }
                    else {
                        e = WorkerImports.WrkrGetToolDefaultAttribute(NotateId, ToolbarDefaultIds.PolygonTool
                            , DefaultLayerAttribs.Width, out tempValue);
                    }
                    if ((e != 0)) {
                        ErrorHandler.HandleNotateError(e);
                    }
                    return ((int)(tempValue));
                }
                ErrorHandler.HandleNotateError(ErrorConstants.NXERR_NOTATEOBJECTNOINIT);
                return 0;
            }
            set {
                if (this.Connected) {
                    int e;
                    if (this.LayerBased) {
                        e = WorkerImports.WrkrSetToolAttributeLong(NotateId, LayerId, ToolbarDefaultIds.PolygonTool
                            , DefaultLayerAttribs.Width, ((ulong)(value)));
                    }
                    else {
                        e = WorkerImports.WrkrSetToolDefaultAttribute(NotateId, ToolbarDefaultIds.PolygonTool, 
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
        /// <P></P>Summary: The color of the polygon outline.
        /// <P>The pen color specifies the Red Green Blue value of the outline of 
        /// the polygon.</P>
        /// <P>This property will work only after the parent Notate object is completely 
        /// set up. This means that the parent must have at least one image attached.  
        /// The fourmat of the attached images does not matter.</P>
        /// </summary>
        public System.Drawing.Color PenColor {
            get {
                System.Drawing.Color tempColor = new System.Drawing.Color();
                long tempValue = 0;
                tempColor = System.Drawing.Color.Black;
                if (this.Connected) {
                    int e;
                    if (this.LayerBased) {
                        e = WorkerImports.WrkrGetToolAttributeLong(NotateId, LayerId, 
                            ToolbarDefaultIds.PolygonTool, DefaultLayerAttribs.PenColor, 
                            out tempValue);
                    }
                    else {
                        e = WorkerImports.WrkrGetToolDefaultAttribute(NotateId, ToolbarDefaultIds.PolygonTool
                            , DefaultLayerAttribs.PenColor, out tempValue);
                    }
                    tempColor = System.Drawing.ColorTranslator.FromOle(((int)(tempValue)));
                    if ((e != 0)) {
                        ErrorHandler.HandleNotateError(e);
                    }
                    return tempColor;
                }
                ErrorHandler.HandleNotateError(ErrorConstants.NXERR_NOTATEOBJECTNOINIT);
                return tempColor;
            }
            set {
                if (this.Connected) {
                    int e;
                    if (this.LayerBased) {
                        e = WorkerImports.WrkrSetToolAttributeLong(NotateId, LayerId, ToolbarDefaultIds.PolygonTool
                            , DefaultLayerAttribs.PenColor, ((ulong)(System.Drawing.ColorTranslator.ToWin32(value))));
                    }
                    else {
                        e = WorkerImports.WrkrSetToolDefaultAttribute(NotateId, ToolbarDefaultIds.PolygonTool, 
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
        /// Property:	<code> FillColor </code>
        /// <P></P>Summary: The fill color of the polygon.
        /// <P>The fill color specifies the Red Green Blue value of the fill of the 
        /// polygon.</P>
        /// <P>This property will work only after the parent Notate object is completely 
        /// set up. This means that the parent must have at least one image attached.  
        /// The fourmat of the attached images does not matter.</P>
        /// </summary>
        public System.Drawing.Color FillColor {
            get {
                System.Drawing.Color tempColor = new System.Drawing.Color();
                long tempValue = 0;
                tempColor = System.Drawing.Color.Black;
                if (this.Connected) {
                    int e;
                    if (this.LayerBased) {
                        e = WorkerImports.WrkrGetToolAttributeLong(NotateId, LayerId, 
                            ToolbarDefaultIds.PolygonTool, DefaultLayerAttribs.FillColor, 
                            out tempValue);
                    }
                    else {
                        e = WorkerImports.WrkrGetToolDefaultAttribute(NotateId, ToolbarDefaultIds.PolygonTool
                            , DefaultLayerAttribs.FillColor, out tempValue);
                    }
                    tempColor = System.Drawing.ColorTranslator.FromOle(((int)(tempValue)));
                    if ((e != 0)) {
                        ErrorHandler.HandleNotateError(e);
                    }
                    return tempColor;
                }
                ErrorHandler.HandleNotateError(ErrorConstants.NXERR_NOTATEOBJECTNOINIT);
                return tempColor;
            }
            set {
                if (this.Connected) {
                    int e;
                    if (this.LayerBased) {
                        e = WorkerImports.WrkrSetToolAttributeLong(NotateId, LayerId, ToolbarDefaultIds.PolygonTool
                            , DefaultLayerAttribs.FillColor, ((ulong)(System.Drawing.ColorTranslator.ToWin32(value))));
                    }
                    else {
                        e = WorkerImports.WrkrSetToolDefaultAttribute(NotateId, ToolbarDefaultIds.PolygonTool, 
                            DefaultLayerAttribs.FillColor, ((ulong)(System.Drawing.ColorTranslator.ToWin32(value))));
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
        /// Property:	<code> BackStyle </code>
        /// <P></P>Summary: Determine whether to obscure part of the image under the object.
        /// <P>When the back style is opaque the object hides data under the object. 
        /// When the backstyle is  transparent  the object does not hide data under the 
        /// object.</P>
        /// <P>This property will work only after the parent Notate object is completely 
        /// set up. This means that the parent must have at least one image attached.  
        /// The fourmat of the attached images does not matter.</P>
        /// Possible Values:<BR>
        /// ARKSOLID	Hides the data under the object.
        /// ARKCLEAR	Does not hide the data under the object.
        /// see Also HatchStyle and BackStyle.
        /// </summary>
        public BackStyle BackStyle {
            get {
                BackStyle tempValue;
                long tempLong = 0;
                if (this.Connected) {
                    int e;
                    if (this.LayerBased) {
                        e = WorkerImports.WrkrGetToolAttributeLong(NotateId, LayerId, 
                            ToolbarDefaultIds.PolygonTool, DefaultLayerAttribs.BackStyle, 
                            out tempLong);
                    }
                    else {
                        e = WorkerImports.WrkrGetToolDefaultAttribute(NotateId, ToolbarDefaultIds.PolygonTool
                            , DefaultLayerAttribs.BackStyle, out tempLong);
                    }
                    if ((e != 0)) {
                        ErrorHandler.HandleNotateError(e);
                    }
                    tempValue = ((BackStyle)(tempLong));
                    return tempValue;
                }
                ErrorHandler.HandleNotateError(ErrorConstants.NXERR_NOTATEOBJECTNOINIT);
                return ((BackStyle)(0));
            }
            set {
                if (this.Connected) {
                    int e;
                    if (this.LayerBased) {
                        e = WorkerImports.WrkrSetToolAttributeLong(NotateId, LayerId, ToolbarDefaultIds.PolygonTool
                            , DefaultLayerAttribs.BackStyle, ((ulong)(value)));
                    }
                    else {
                        e = WorkerImports.WrkrSetToolDefaultAttribute(NotateId, ToolbarDefaultIds.PolygonTool, 
                            DefaultLayerAttribs.BackStyle, ((ulong)(value)));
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
        /// Property:	<code> HatchStyle </code>
        /// <P></P>Summary: A type of hatch used to create a pattern inside the object.
        /// <P>This property will work only after the parent Notate object is completely 
        /// set up. This means that the parent must have at least one image attached.  
        /// The fourmat of the attached images does not matter.</P>
        /// Hatch Styles and Their Values:
        /// ARHNONE	Horizontal
        /// ARHALL	Vertical
        /// ARHDIAGUP	Upward diagonal
        /// ARHDIAGDOWN	Downward Diagonal
        /// ARHCROSS	Cross
        /// ARHDIAGCROSS	Diagonal cross
        /// ARHSOLID	Solid
        /// </summary>
        public HatchStyle HatchStyle {
            get {
                HatchStyle tempValue;
                long tempLong = 0;
                if (this.Connected) {
                    int e;
                    if (this.LayerBased) {
                        e = WorkerImports.WrkrGetToolAttributeLong(NotateId, LayerId, 
                            ToolbarDefaultIds.PolygonTool, DefaultLayerAttribs.HatchStyle, 
                            out tempLong);
                    }
                    else {
                        e = WorkerImports.WrkrGetToolDefaultAttribute(NotateId, ToolbarDefaultIds.PolygonTool
                            , DefaultLayerAttribs.HatchStyle, out tempLong);
                    }
                    if ((e != 0)) {
                        ErrorHandler.HandleNotateError(e);
                    }
                    tempValue = ((HatchStyle)(tempLong));
                    return tempValue;
                }
                ErrorHandler.HandleNotateError(ErrorConstants.NXERR_NOTATEOBJECTNOINIT);
                return ((HatchStyle)(0));
            }
            set {
                if (this.Connected) {
                    int e;
                    if (this.LayerBased) {
                        e = WorkerImports.WrkrSetToolAttributeLong(NotateId, LayerId, ToolbarDefaultIds.PolygonTool
                            , DefaultLayerAttribs.HatchStyle, ((ulong)(value)));
                    }
                    else {
                        e = WorkerImports.WrkrSetToolDefaultAttribute(NotateId, ToolbarDefaultIds.PolygonTool, 
                            DefaultLayerAttribs.HatchStyle, ((ulong)(value)));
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
        /// Property:	<code> HatchColor </code>
        /// <P></P>Summary: The color of the hatch being placed inside the polygon.
        /// <P>The hatch color specifies the Red Green Blue value of the hatch in the 
        /// polygon.</P>
        /// <P>This property will work only after the parent Notate object is completely 
        /// set up. This means that the parent must have at least one image attached.  
        /// The fourmat of the attached images does not matter.</P>
        /// </summary>
        public System.Drawing.Color HatchColor {
            get {
                System.Drawing.Color tempColor = new System.Drawing.Color();
                long tempValue = 0;
                tempColor = System.Drawing.Color.Black;
                if (this.Connected) {
                    int e;
                    if (this.LayerBased) {
                        e = WorkerImports.WrkrGetToolAttributeLong(NotateId, LayerId, 
                            ToolbarDefaultIds.PolygonTool, DefaultLayerAttribs.HatchColor, 
                            out tempValue);
                    }
                    else {
                        e = WorkerImports.WrkrGetToolDefaultAttribute(NotateId, ToolbarDefaultIds.PolygonTool
                            , DefaultLayerAttribs.HatchColor, out tempValue);
                    }
                    tempColor = System.Drawing.ColorTranslator.FromOle(((int)(tempValue)));
                    if ((e != 0)) {
                        ErrorHandler.HandleNotateError(e);
                    }
                    return tempColor;
                }
                ErrorHandler.HandleNotateError(ErrorConstants.NXERR_NOTATEOBJECTNOINIT);
                return tempColor;
            }
            set {
                if (this.Connected) {
                    int e;
                    if (this.LayerBased) {
                        e = WorkerImports.WrkrSetToolAttributeLong(NotateId, LayerId, ToolbarDefaultIds.PolygonTool
                            , DefaultLayerAttribs.HatchColor, ((ulong)(System.Drawing.ColorTranslator.ToWin32(value))));
                    }
                    else {
                        e = WorkerImports.WrkrSetToolDefaultAttribute(NotateId, ToolbarDefaultIds.PolygonTool, 
                            DefaultLayerAttribs.HatchColor, ((ulong)(System.Drawing.ColorTranslator.ToWin32(value))));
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
