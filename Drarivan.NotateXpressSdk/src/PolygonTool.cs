namespace Drarivan.NotateXpressSdk {
    using System;
    using Drarivan.NotateXpressSdk;
    
    
    /// <summary>
    /// Namespace:	<code>Drarivan.NotateXpressSdk</code><BR></BR>
    /// <BR></BR>
    /// Class:			<code>PolygonTool</code><BR></BR>
    /// <BR></BR>
    /// Summary:		A polygon annotation element.
    /// <p>This element is used to create and manipulate polygon annotation elements.  
    /// Points are used to define the shape of the element.  By default, a polygon 
    /// will draw itself as a closed shape even if the shape being defined by the 
    /// points is an open shape.  The polygon shape can be either open or closed, 
    /// but a polygon element will draw itself as closed.</p>
    /// <p>NotateXpress contains a number a properties to account for drawing the polygon 
    /// shape including FillColor, PenColor, PenWidth, BackStyle, HatchColor, and 
    /// HatchStyle.  Every element has a default ToolPalette that allows the user 
    /// to modify these properties as well as modify the element by adding, deleting, 
    /// and moving points.  Every element also has a default ActionMap which defines 
    /// how it responds to mouse events.</p>
    /// </summary>
    public class PolygonTool : Element {
        
        private long lclPenWidth = 2;
        
        private System.Drawing.Color lclPenColor = new System.Drawing.Color();
        
        private System.Drawing.Color lclFillColor = new System.Drawing.Color();
        
        private System.Drawing.Color lclHatchColor = new System.Drawing.Color();
        
        private BackStyle lclBackStyle = BackStyle.Opaque;
        
        private HatchStyle lclHatchStyle = HatchStyle.None;
        
        private System.Drawing.Point[] lclPoints = new System.Drawing.Point[0];
        
        public PolygonTool() {
            this.lclPenColor = System.Drawing.Color.FromArgb(0, 255, 255);
            this.lclFillColor = System.Drawing.Color.Red;
            this.lclHatchColor = System.Drawing.Color.Black;
        }
        
        /// <summary>
        /// Internal property that allows unknown element to see the properties of the object.
        /// </summary>
        /// <param name="internalNotateId">An Intptr for the internal notate object
        /// responsible for this element.</param>
        protected internal override void SetSpecificElement(IntPtr internalNotateId) {
            int e;
            e = WorkerImports.WrkrPrgSetElementAttributeLong(internalNotateId, this.ElementId
                , DefaultLayerAttribs.Width, ((System.UInt64)(this.lclPenWidth)));
            if ((e != 0)) {
                ErrorHandler.HandleNotateError(e);
            }
            e = WorkerImports.WrkrPrgSetElementAttributeLong(internalNotateId, this.ElementId
                , DefaultLayerAttribs.PenColor, ((System.UInt64)(System.Drawing.ColorTranslator.ToWin32(this.lclPenColor))));
            if ((e != 0)) {
                ErrorHandler.HandleNotateError(e);
            }
            e = WorkerImports.WrkrPrgSetElementAttributeLong(internalNotateId, this.ElementId
                , DefaultLayerAttribs.FillColor, ((System.UInt64)(System.Drawing.ColorTranslator.ToWin32(this.lclFillColor))));
            if ((e != 0)) {
                ErrorHandler.HandleNotateError(e);
            }
            e = WorkerImports.WrkrPrgSetElementAttributeLong(internalNotateId, this.ElementId
                , DefaultLayerAttribs.HatchColor, ((System.UInt64)(System.Drawing.ColorTranslator.ToWin32(this.lclHatchColor))));
            if ((e != 0)) {
                ErrorHandler.HandleNotateError(e);
            }
            e = WorkerImports.WrkrPrgSetElementAttributeLong(internalNotateId, this.ElementId
                , DefaultLayerAttribs.BackStyle, ((System.UInt64)(this.lclBackStyle)));
            if ((e != 0)) {
                ErrorHandler.HandleNotateError(e);
            }
            e = WorkerImports.WrkrPrgSetElementAttributeLong(internalNotateId, this.ElementId
                , DefaultLayerAttribs.HatchStyle, ((System.UInt64)(this.lclHatchStyle)));
            if ((e != 0)) {
                ErrorHandler.HandleNotateError(e);
            }
            for (int x = 0; (x < this.lclPoints.Length); x = (x + 1)) {
                e = WorkerImports.WrkrElementAddPoint(internalNotateId, this.ElementId, this.lclPoints[x].X, 
                    this.lclPoints[x].Y);
                if ((e != 0)) {
                    ErrorHandler.HandleNotateError(e);
                }
            }
        }
        
        /// <summary>
        /// Property:	<code> PenWidth </code>
        /// <P></P>Summary: The width of the polygon outline. (Defaults to 2.)
        /// <P>The width is a property of the object and 
        /// will not work as a default or toolbar default.</P>
        /// <P>The width is measured in annotation coordinates.</P>
        /// </summary>
        public int PenWidth {
            get {
                if ((this.NotateId != System.IntPtr.Zero)) {
                    int e;
                    e = WorkerImports.WrkrGetObjectAttributeLong(NotateId, this.LayerId, this.ElementId
                        , DefaultLayerAttribs.Width, out lclPenWidth);
                    if ((e != 0)) {
                        ErrorHandler.HandleNotateError(e);
                    }
                }
                return ((int)(this.lclPenWidth));
            }
            set {
                this.lclPenWidth = value;
                if ((this.NotateId != System.IntPtr.Zero)) {
                    int e;
                    e = WorkerImports.WrkrSetObjectAttributeLong(NotateId, this.LayerId, this.ElementId
                        , DefaultLayerAttribs.Width, value);
                    if ((e != 0)) {
                        ErrorHandler.HandleNotateError(e);
                    }
                }
            }
        }
        
        /// <summary>
        /// Property:	<code> PenColor </code>
        /// <P></P>Summary: The color of the polygon outline. (Defaults to Cyan.)
        /// <P>The pen color is a property of the object and 
        /// will not work as a default or toolbar default.</P>
        /// <P>The pen color specifies the Red Green Blue value 
        /// of the outline of the polygon.</P>
        /// </summary>
        public System.Drawing.Color PenColor {
            get {
                if ((this.NotateId != System.IntPtr.Zero)) {
                    long aColor;
                    int e;
                    e = WorkerImports.WrkrGetObjectAttributeLong(NotateId, this.LayerId, this.ElementId
                        , DefaultLayerAttribs.PenColor, out aColor);
                    this.lclPenColor = System.Drawing.ColorTranslator.FromOle(((int)(aColor)));
                    if ((e != 0)) {
                        ErrorHandler.HandleNotateError(e);
                    }
                }
                return this.lclPenColor;
            }
            set {
                this.lclPenColor = value;
                if ((this.NotateId != System.IntPtr.Zero)) {
                    int e;
                    e = WorkerImports.WrkrSetObjectAttributeLong(NotateId, this.LayerId, this.ElementId
                        , DefaultLayerAttribs.PenColor, System.Drawing.ColorTranslator.ToWin32(this.lclPenColor));
                    if ((e != 0)) {
                        ErrorHandler.HandleNotateError(e);
                    }
                }
            }
        }
        
        /// <summary>
        /// Property:	<code> FillColor </code>
        /// <P></P>Summary: The fill color of the polygon. (Defaults to Red.)
        /// <P>The fill color is a property of the object and 
        /// will not work as a default or toolbar default.</P>
        /// <P>The fill color specifies the Red Green Blue value of the fill 
        /// of the polygon. %IMG align=right src="fillcol.gif"%
        /// The below example shows what would happen if you set the Hatchstyle 
        /// to solid, the color fo the solid is the result of the fill color.</P>
        /// See clsPolygon.pdf - "Control Fill Colors"
        /// </summary>
        public System.Drawing.Color FillColor {
            get {
                if ((this.NotateId != System.IntPtr.Zero)) {
                    long aColor;
                    int e;
                    e = WorkerImports.WrkrGetObjectAttributeLong(NotateId, this.LayerId, this.ElementId
                        , DefaultLayerAttribs.FillColor, out aColor);
                    this.lclFillColor = System.Drawing.ColorTranslator.FromOle(((int)(aColor)));
                    if ((e != 0)) {
                        ErrorHandler.HandleNotateError(e);
                    }
                }
                return this.lclFillColor;
            }
            set {
                this.lclFillColor = value;
                if ((this.NotateId != System.IntPtr.Zero)) {
                    int e;
                    e = WorkerImports.WrkrSetObjectAttributeLong(NotateId, this.LayerId, this.ElementId
                        , DefaultLayerAttribs.FillColor, System.Drawing.ColorTranslator.ToWin32(this.lclFillColor));
                    if ((e != 0)) {
                        ErrorHandler.HandleNotateError(e);
                    }
                }
            }
        }
        
        /// <summary>
        /// Property:	<code> HatchColor </code>
        /// <P></P>Summary: The color of the hatch being placed inside the polygon. (Defaults To Black.)
        /// <P>The hatch color is a property of the object and 
        /// will not work as a default or toolbar default.</P>
        /// <P>The hatch color specifies the Red Green Blue value of the hatch 
        /// in the polygon.</P>
        /// </summary>
        public System.Drawing.Color HatchColor {
            get {
                if ((this.NotateId != System.IntPtr.Zero)) {
                    long aColor;
                    int e;
                    e = WorkerImports.WrkrGetObjectAttributeLong(NotateId, this.LayerId, this.ElementId
                        , DefaultLayerAttribs.HatchColor, out aColor);
                    this.lclHatchColor = System.Drawing.ColorTranslator.FromOle(((int)(aColor)));
                    if ((e != 0)) {
                        ErrorHandler.HandleNotateError(e);
                    }
                }
                return this.lclHatchColor;
            }
            set {
                this.lclHatchColor = value;
                if ((this.NotateId != System.IntPtr.Zero)) {
                    int e;
                    e = WorkerImports.WrkrSetObjectAttributeLong(NotateId, this.LayerId, this.ElementId
                        , DefaultLayerAttribs.HatchColor, System.Drawing.ColorTranslator.ToWin32(this.lclHatchColor));
                    if ((e != 0)) {
                        ErrorHandler.HandleNotateError(e);
                    }
                }
            }
        }
        
        /// <summary>
        /// Property:	<code> BackStyle </code>
        /// <P></P>Summary: Determine whether to obscure any portion of the drawing below the object.
        /// <P>The back style is a property of the object and 
        /// will not work as a default or toolbar default.</P>
        /// <P>When the back style is opaque the object hides data under the object. 
        /// When the backstyle is  transparent  the object does not hide data under the 
        /// object.</P>
        /// </summary>
        public BackStyle BackStyle {
            get {
                long aStyle = ((long)(this.lclBackStyle));
                if ((this.NotateId != System.IntPtr.Zero)) {
                    aStyle = ((long)(this.lclBackStyle));
                    int e;
                    e = WorkerImports.WrkrGetObjectAttributeLong(NotateId, this.LayerId, this.ElementId
                        , DefaultLayerAttribs.BackStyle, out aStyle);
                    if ((e != 0)) {
                        ErrorHandler.HandleNotateError(e);
                    }
                }
                this.lclBackStyle = ((BackStyle)(aStyle));
                return this.lclBackStyle;
            }
            set {
                this.lclBackStyle = value;
                if ((this.NotateId != System.IntPtr.Zero)) {
                    int e;
                    e = WorkerImports.WrkrSetObjectAttributeLong(NotateId, this.LayerId, this.ElementId
                        , DefaultLayerAttribs.BackStyle, ((System.Int32)(value)));
                    if ((e != 0)) {
                        ErrorHandler.HandleNotateError(e);
                    }
                }
            }
        }
        
        /// <summary>
        /// Property:	<code> HatchStyle </code>
        /// <P></P>Summary: The type of hatch used to create the pattern inside the 
        /// object.  (Defaults to None.)
        /// <P>The hatch style is a property of the object and 
        /// will not work as a default or toolbar default.</P>
        /// <P>Possible Values:<BR>
        /// ARHNONE	Horizontal
        /// ARHALL	Vertical
        /// ARHDIAGUP	Upward diagonal
        /// ARHDIAGDOWN	Downward Diagonal
        /// ARHCROSS	Cross
        /// ARHDIAGCROSS	Diagonal cross
        /// ARHSOLID	Solid
        /// </P>
        /// </summary>
        public HatchStyle HatchStyle {
            get {
                long aStyle = ((long)(this.lclHatchStyle));
                if ((this.NotateId != System.IntPtr.Zero)) {
                    aStyle = ((long)(this.lclHatchStyle));
                    int e;
                    e = WorkerImports.WrkrGetObjectAttributeLong(NotateId, this.LayerId, this.ElementId
                        , DefaultLayerAttribs.HatchStyle, out aStyle);
                    if ((e != 0)) {
                        ErrorHandler.HandleNotateError(e);
                    }
                }
                this.lclHatchStyle = ((HatchStyle)(aStyle));
                return this.lclHatchStyle;
            }
            set {
                this.lclHatchStyle = value;
                if ((this.NotateId != System.IntPtr.Zero)) {
                    int e;
                    e = WorkerImports.WrkrSetObjectAttributeLong(NotateId, this.LayerId, this.ElementId
                        , DefaultLayerAttribs.HatchStyle, ((System.Int32)(value)));
                    if ((e != 0)) {
                        ErrorHandler.HandleNotateError(e);
                    }
                }
            }
        }
        
        /// <summary>
        /// Method:	<code> GetPoints </code>
        /// <P></P>Summary: Gets the array of points used to describe the shape of the polygon.
        /// <P>This method will work on an object either before or after the object 
        /// has been connected to Screen.</P>
        /// </summary>
        public System.Drawing.Point[] GetPoints() {
            if ((this.NotateId != System.IntPtr.Zero)) {
                System.Drawing.Point[] tempPoint;
                System.Drawing.Point aPoint = new System.Drawing.Point(0);
                long holdInt;
                int i;
                int e;
                e = WorkerImports.WrkrGetObjectAttributeLong(NotateId, this.LayerId, this.ElementId
                    , DefaultLayerAttribs.PointCount, out holdInt);
                if ((e != 0)) {
                    ErrorHandler.HandleNotateError(e);
                }
                tempPoint = new System.Drawing.Point[holdInt];
                for (i = 0; (i < holdInt); i = (i + 1)) {
                    int xValue;
                    int yValue;
                    e = WorkerImports.WrkrPrgGetItemPoint(NotateId, this.LayerId, this.ElementId, 
                        i, out xValue, out yValue);
                    if ((e != 0)) {
                        ErrorHandler.HandleNotateError(e);
                    }
                    aPoint.X = xValue;
                    aPoint.Y = yValue;
                    tempPoint.SetValue(aPoint, i);
                }
                this.lclPoints = tempPoint;
            }
            return this.lclPoints;
        }
        
        /// <summary>
        /// Method:	<code> SetPoints </code>
        /// <P></P>Summary: Replaces existing points with a set of new points.
        /// <P>This method will work on an object either before or after the object 
        /// has been connected to Screen.</P>
        /// </summary>
        /// <param name="points">An Array of Point to use to replace the existing 
        /// points.</param>
        public void SetPoints(System.Drawing.Point[] points) {
            this.lclPoints = points;
            if ((this.NotateId != System.IntPtr.Zero)) {
                int e;
                for (int x = 0; (x < this.lclPoints.Length); x = (x + 1)) {
                    e = WorkerImports.WrkrPrgSetItemPoint(NotateId, this.LayerId, this.ElementId, x, 
                        this.lclPoints[x].X, this.lclPoints[x].Y);
                    if ((e != 0)) {
                        ErrorHandler.HandleNotateError(e);
                    }
                }
            }
        }
    }
}
