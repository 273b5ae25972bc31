namespace Drarivan.NotateXpressSdk {
    using System;
    using Drarivan.NotateXpressSdk;
    
    
    /// <summary>
    /// Namespace:	<code>Drarivan.NotateXpressSdk</code><BR></BR>
    /// <BR></BR>
    /// Class:			<code>PolyLineTool</code><BR></BR>
    /// <BR></BR>
    /// Summary:		A polyline annotation object.
    /// <p>This element is used to create and manipulate polyline annotations.  A 
    /// polyline is defined by points.  The points are not limited to a single point 
    /// of display in that they are not limited to specific pixels representing the 
    /// points.  It does not have any fill colors. It just connects the points by drawing 
    /// a line.</p>
    /// <p>NotateXpress contains several properties that account for drawing the polyline 
    /// including PenColor and PenWidth.  Every element has a default ToolPalette 
    /// that allows the user to modify these properties as well as modify the element 
    /// by adding, deleting, and moving points.  Every element also has a default 
    /// ActionMap which defines how it responds to mouse events.</p>
    /// </summary>
    public class PolyLineTool : Element {
        
        private long lclPenWidth = 2;
        
        private System.Drawing.Color lclPenColor = new System.Drawing.Color();
        
        private System.Drawing.Point[] lclPoints = new System.Drawing.Point[0];
        
        private PenStyle lclPenStyle = PenStyle.Solid;
        
        private PenFillStyle lclPenFillStyle = PenFillStyle.Opaque;
        
        public PolyLineTool() {
            this.lclPenColor = System.Drawing.Color.FromArgb(255, 32, 128);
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
            for (int x = 0; (x < this.lclPoints.Length); x = (x + 1)) {
                e = WorkerImports.WrkrElementAddPoint(internalNotateId, this.ElementId, this.lclPoints[x].X, 
                    this.lclPoints[x].Y);
                if ((e != 0)) {
                    ErrorHandler.HandleNotateError(e);
                }
            }
            e = WorkerImports.WrkrPrgSetElementAttributeLong(internalNotateId, this.ElementId
                , DefaultLayerAttribs.PenStyle, ((System.UInt64)(this.lclPenStyle)));
            if ((e != 0)) {
                ErrorHandler.HandleNotateError(e);
            }
            e = WorkerImports.WrkrPrgSetElementAttributeLong(internalNotateId, this.ElementId
                , DefaultLayerAttribs.PenFillStyle, ((System.UInt64)(this.lclPenFillStyle)));
            if ((e != 0)) {
                ErrorHandler.HandleNotateError(e);
            }
        }
        
        /// <summary>
        /// Property:	<code> PenWidth </code>
        /// <P></P>Summary: The width of the polyline.
        /// The width is a property of the object and will not work
        /// as a default or toolbar default.
        /// Setting PenWidth to 0 will result in screen updates happening 
        /// more frequently.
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
        /// <P></P>Summary: The Color of the Polyline.
        /// The Pen Color is a property of the object and will not work
        /// as a default or toolbar default.
        /// The pen color speficies the Red Green Blue value of the outline of the polyline.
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
        /// Property:	<code> PenStyle </code>
        /// <P></P>Summary: A style of pen used to draw the polyline in annotation.
        /// <P>The pen style is a property of the object and 
        /// will not work as a default or toolbar default.</P>
        /// <P>Possible Values:<BR>
        /// ARLSOLID	Solid
        /// ARLDASH		Dashed
        /// ARLDOT		Dotted
        /// ARLDASHDOT	Alternating dash and dot
        /// ARLDASHDOTDOT	Alternating two dashes and two dots
        /// </P>
        /// </summary>
        public PenStyle PenStyle {
            get {
                long aStyle = ((long)(this.lclPenStyle));
                if ((this.NotateId != System.IntPtr.Zero)) {
                    aStyle = ((long)(this.lclPenStyle));
                    int e;
                    e = WorkerImports.WrkrGetObjectAttributeLong(NotateId, this.LayerId, this.ElementId
                        , DefaultLayerAttribs.PenStyle, out aStyle);
                    if ((e != 0)) {
                        ErrorHandler.HandleNotateError(e);
                    }
                    this.lclPenStyle = ((PenStyle)(aStyle));
                }
                return this.lclPenStyle;
            }
            set {
                this.lclPenStyle = value;
                if ((this.NotateId != System.IntPtr.Zero)) {
                    int e;
                    e = WorkerImports.WrkrSetObjectAttributeLong(NotateId, this.LayerId, this.ElementId
                        , DefaultLayerAttribs.PenStyle, ((System.Int32)(value)));
                    if ((e != 0)) {
                        ErrorHandler.HandleNotateError(e);
                    }
                }
            }
        }
        
        /// <summary>
        /// Property:	<code> PenFillStyle </code>
        /// <P></P>Summary: A value that determines whether to obscure any part 
        /// of the image under the polyline.
        /// <P>The pen fill style is a property of the object and 
        /// will not work as a default or toolbar default.</P>
        /// <P>When the fillstyle is opaque the polyline hides data under the 
        /// polyline. When the fillstyle is transparent the polyline does 
        /// not hide data under the polyline.</P>
        /// <P>Possible Values:<BR>
        /// 	ARFOPAQUE	Hides the data under the polyline.
        /// 	ARFTRANS	Does not hide the data under the polyline.
        /// </P>
        /// </summary>
        public PenFillStyle PenFillStyle {
            get {
                long aStyle = ((long)(this.lclPenFillStyle));
                if ((this.NotateId != System.IntPtr.Zero)) {
                    aStyle = ((long)(this.lclPenFillStyle));
                    int e;
                    e = WorkerImports.WrkrGetObjectAttributeLong(NotateId, this.LayerId, this.ElementId
                        , DefaultLayerAttribs.PenFillStyle, out aStyle);
                    if ((e != 0)) {
                        ErrorHandler.HandleNotateError(e);
                    }
                    this.lclPenFillStyle = ((PenFillStyle)(aStyle));
                }
                return this.lclPenFillStyle;
            }
            set {
                this.lclPenFillStyle = value;
                if ((this.NotateId != System.IntPtr.Zero)) {
                    int e;
                    e = WorkerImports.WrkrSetObjectAttributeLong(NotateId, this.LayerId, this.ElementId
                        , DefaultLayerAttribs.PenFillStyle, ((System.Int32)(value)));
                    if ((e != 0)) {
                        ErrorHandler.HandleNotateError(e);
                    }
                }
            }
        }
        
        /// <summary>
        /// Method:	<code> GetPoints </code>
        /// <P></P>Summary: Gets the array of points used to draw the Polylines.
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
