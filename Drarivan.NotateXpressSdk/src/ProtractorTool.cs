/*
 * Wraps one native protractor annotation element: it keeps a local copy of every drawing setting
 * and forwards each change to the native worker library once the element is connected. Connection
 * is tested by a non-zero NotateId, and LayerId and ElementId pick the native object. While
 * unconnected, the property setters only fill the private fields. SetSpecificElement then pushes
 * all of them, including the points, in one pass. While connected, getters refresh those fields
 * from the native side and then return them, so the fields always hold the last value written or
 * read. Native failures are passed as result codes to ErrorHandler.HandleNotateError.
 */
namespace Drarivan.NotateXpressSdk
{
    /// <summary>
    /// Protractor element built on Element, which provides NotateId, LayerId and ElementId. It is
    /// disposable because it may own a System.Drawing.Font, and whether it owns one is tracked by
    /// lclIsLogFontNotateCreated.
    /// </summary>
    public class ProtractorTool : Drarivan.NotateXpressSdk.Element, System.IDisposable
    {
        /// <summary>
        /// Cache for the angle read from the native element. It starts at 0 and only the
        /// ProtractorAngle getter changes it, since no setter exists.
        /// </summary>
        private float lclProtractorAngle;
        /// <summary>
        /// Pen width, gauge length and precision are stored as long because the native get calls
        /// write them back through out long parameters. The public properties expose them as int.
        /// </summary>
        private long lclPenWidth = 2;
        private long lclGaugeLength = 30;
        private long lclPrecision = 2;
        /// <summary>
        /// Backs ShowAbbreviation. It is sent to the attribute whose constant is named
        /// SHOWFULLNAME, both when the element is set up and in the property.
        /// </summary>
        private bool lclShowAbbreviation;
        private bool lclShowAngle = true;
        private bool lclShowGauge = true;
        /// <summary>
        /// Default font, created by this class and therefore owned by it. That is why
        /// lclIsLogFontNotateCreated starts as true, and Dispose releases this font unless a
        /// caller's font has replaced it.
        /// </summary>
        private System.Drawing.Font lclLogFont = new System.Drawing.Font("Times New Roman", 15);
        /// <summary>
        /// True when lclLogFont was made here (the default, or a font rebuilt from a native handle)
        /// and may be disposed here. It is false after a caller assigns TextFont, so the caller's
        /// Font is never disposed by this class.
        /// </summary>
        private bool lclIsLogFontNotateCreated = true;
        /// <summary>
        /// The three colors start as Color.Empty and are then overwritten by the constructor, so a
        /// new instance always begins with blue pen, black text and white back color.
        /// </summary>
        private System.Drawing.Color lclPenColor = System.Drawing.Color.Empty;
        private System.Drawing.Color lclTextColor = System.Drawing.Color.Empty;
        private System.Drawing.Color lclBackColor = System.Drawing.Color.Empty;
        private Drarivan.NotateXpressSdk.BackStyle lclBackStyle = Drarivan.NotateXpressSdk.BackStyle.Transparent;
        private Drarivan.NotateXpressSdk.EndPointStyle lclBeginPointStyle;
        private Drarivan.NotateXpressSdk.EndPointStyle lclEndPointStyle;
        private Drarivan.NotateXpressSdk.PenStyle lclPenStyle = Drarivan.NotateXpressSdk.PenStyle.Solid;
        private Drarivan.NotateXpressSdk.PenFillStyle lclPenFillStyle = Drarivan.NotateXpressSdk.PenFillStyle.Opaque;
        private Drarivan.NotateXpressSdk.AngleUnit lclAngleUnit = Drarivan.NotateXpressSdk.AngleUnit.Degrees;
        /// <summary>
        /// Points start as an empty array, so SetSpecificElement adds no points unless SetPoints
        /// was called first.
        /// </summary>
        private System.Drawing.Point[] lclPoints = new System.Drawing.Point[0];
        /// <summary>
        /// Only sets the three default colors. Every other default comes from the field
        /// initializers above.
        /// </summary>
        public ProtractorTool()
            : base()
        {
            lclPenColor = System.Drawing.Color.Blue;
            lclTextColor = System.Drawing.Color.Black;
            lclBackColor = System.Drawing.Color.White;
        }
        /// <summary>
        /// Copies every cached setting onto a freshly created native element identified by
        /// internalNotateId and ElementId. Each call's result is checked, and a non-zero code goes
        /// to HandleNotateError before the next attribute is sent. Its order is fixed: numeric and
        /// flag attributes, font, colors, enum styles, angle unit, then points.
        /// </summary>
        protected internal override void SetSpecificElement(System.IntPtr internalNotateId)
        {
            int res;
            // Numeric settings are widened to ulong for the native call. With the defaults, pen
            // width 2, gauge length 30 and precision 2 are sent unchanged.
            res = Drarivan.NotateXpressSdk.WorkerImports.WrkrPrgSetElementAttributeLong(internalNotateId, this.ElementId, Drarivan.NotateXpressSdk.WorkerDefines.WRKR_DATA_USER_ROUTINE_ATTR_PENWIDTH, (ulong) (this.lclPenWidth));
            if (res != 0)
            {
                Drarivan.NotateXpressSdk.ErrorHandler.HandleNotateError(res);
            }
            res = Drarivan.NotateXpressSdk.WorkerImports.WrkrPrgSetElementAttributeLong(internalNotateId, this.ElementId, Drarivan.NotateXpressSdk.WorkerDefines.WRKR_DATA_USER_ROUTINE_ATTR_GAUGELENGTH, (ulong) (this.lclGaugeLength));
            if (res != 0)
            {
                Drarivan.NotateXpressSdk.ErrorHandler.HandleNotateError(res);
            }
            res = Drarivan.NotateXpressSdk.WorkerImports.WrkrPrgSetElementAttributeLong(internalNotateId, this.ElementId, Drarivan.NotateXpressSdk.WorkerDefines.WRKR_DATA_USER_ROUTINE_ATTR_PRECISION, (ulong) (this.lclPrecision));
            if (res != 0)
            {
                Drarivan.NotateXpressSdk.ErrorHandler.HandleNotateError(res);
            }
            res = Drarivan.NotateXpressSdk.WorkerImports.WrkrPrgSetElementAttributeBool(internalNotateId, this.ElementId, Drarivan.NotateXpressSdk.WorkerDefines.WRKR_DATA_USER_ROUTINE_ATTR_SHOWFULLNAME, this.lclShowAbbreviation);
            if (res != 0)
            {
                Drarivan.NotateXpressSdk.ErrorHandler.HandleNotateError(res);
            }
            // The flag for ShowAngle uses the literal attribute id 2120 rather than a named
            // constant. The ShowAngle property uses the same id, so both must change together.
            res = Drarivan.NotateXpressSdk.WorkerImports.WrkrPrgSetElementAttributeBool(internalNotateId, this.ElementId, 2120, this.lclShowAngle);
            if (res != 0)
            {
                Drarivan.NotateXpressSdk.ErrorHandler.HandleNotateError(res);
            }
            res = Drarivan.NotateXpressSdk.WorkerImports.WrkrPrgSetElementAttributeBool(internalNotateId, this.ElementId, Drarivan.NotateXpressSdk.WorkerDefines.WRKR_DATA_USER_ROUTINE_ATTR_SHOWGAUGE, this.lclShowGauge);
            if (res != 0)
            {
                Drarivan.NotateXpressSdk.ErrorHandler.HandleNotateError(res);
            }
            // ToHfont creates a GDI font handle from the managed Font. The native call receives
            // only the handle, and the handle is deleted right afterwards.
            System.IntPtr newFontHandle = this.lclLogFont.ToHfont();
            res = Drarivan.NotateXpressSdk.WorkerImports.WrkrElementSetFont(internalNotateId, this.ElementId, newFontHandle);
            // The handle is deleted before the result is checked, so it is released even when the
            // native call fails.
            Drarivan.NotateXpressSdk.WorkerImports.DeleteObject(newFontHandle);
            if (res != 0)
            {
                Drarivan.NotateXpressSdk.ErrorHandler.HandleNotateError(res);
            }
            // Colors are converted with ColorTranslator.ToWin32, which packs red, green and blue
            // as 0x00BBGGRR and drops alpha. For example, the default blue pen becomes 0x00FF0000,
            // which is 16711680.
            res = Drarivan.NotateXpressSdk.WorkerImports.WrkrPrgSetElementAttributeLong(internalNotateId, this.ElementId, Drarivan.NotateXpressSdk.WorkerDefines.WRKR_DATA_USER_ROUTINE_ATTR_COLOR, (ulong) (System.Drawing.ColorTranslator.ToWin32(this.lclPenColor)));
            if (res != 0)
            {
                Drarivan.NotateXpressSdk.ErrorHandler.HandleNotateError(res);
            }
            res = Drarivan.NotateXpressSdk.WorkerImports.WrkrPrgSetElementAttributeLong(internalNotateId, this.ElementId, Drarivan.NotateXpressSdk.WorkerDefines.WRKR_DATA_USER_ROUTINE_ATTR_TEXTCOLOR, (ulong) (System.Drawing.ColorTranslator.ToWin32(this.lclTextColor)));
            if (res != 0)
            {
                Drarivan.NotateXpressSdk.ErrorHandler.HandleNotateError(res);
            }
            res = Drarivan.NotateXpressSdk.WorkerImports.WrkrPrgSetElementAttributeLong(internalNotateId, this.ElementId, Drarivan.NotateXpressSdk.WorkerDefines.WRKR_DATA_USER_ROUTINE_ATTR_FILLCOLOR, (ulong) (System.Drawing.ColorTranslator.ToWin32(this.lclBackColor)));
            if (res != 0)
            {
                Drarivan.NotateXpressSdk.ErrorHandler.HandleNotateError(res);
            }
            // Enum values are sent as their underlying int, widened to ulong. The native side must
            // use the same numbering as these enums.
            res = Drarivan.NotateXpressSdk.WorkerImports.WrkrPrgSetElementAttributeLong(internalNotateId, this.ElementId, Drarivan.NotateXpressSdk.WorkerDefines.WRKR_DATA_USER_ROUTINE_ATTR_BACKSTYLE, (ulong) ((int) this.lclBackStyle));
            if (res != 0)
            {
                Drarivan.NotateXpressSdk.ErrorHandler.HandleNotateError(res);
            }
            res = Drarivan.NotateXpressSdk.WorkerImports.WrkrPrgSetElementAttributeLong(internalNotateId, this.ElementId, Drarivan.NotateXpressSdk.WorkerDefines.WRKR_DATA_USER_ROUTINE_ATTR_POINTSTYLEBEGIN, (ulong) ((int) this.lclBeginPointStyle));
            if (res != 0)
            {
                Drarivan.NotateXpressSdk.ErrorHandler.HandleNotateError(res);
            }
            res = Drarivan.NotateXpressSdk.WorkerImports.WrkrPrgSetElementAttributeLong(internalNotateId, this.ElementId, Drarivan.NotateXpressSdk.WorkerDefines.WRKR_DATA_USER_ROUTINE_ATTR_POINTSTYLEEND, (ulong) ((int) this.lclEndPointStyle));
            if (res != 0)
            {
                Drarivan.NotateXpressSdk.ErrorHandler.HandleNotateError(res);
            }
            res = Drarivan.NotateXpressSdk.WorkerImports.WrkrPrgSetElementAttributeLong(internalNotateId, this.ElementId, Drarivan.NotateXpressSdk.WorkerDefines.WRKR_DATA_USER_ROUTINE_ATTR_PENSTYLE, (ulong) ((int) this.lclPenStyle));
            if (res != 0)
            {
                Drarivan.NotateXpressSdk.ErrorHandler.HandleNotateError(res);
            }
            res = Drarivan.NotateXpressSdk.WorkerImports.WrkrPrgSetElementAttributeLong(internalNotateId, this.ElementId, Drarivan.NotateXpressSdk.WorkerDefines.WRKR_DATA_USER_ROUTINE_ATTR_PENFILLSTYLE, (ulong) ((int) this.lclPenFillStyle));
            if (res != 0)
            {
                Drarivan.NotateXpressSdk.ErrorHandler.HandleNotateError(res);
            }
            res = Drarivan.NotateXpressSdk.WorkerImports.WrkrPrgSetElementAttributeLong(internalNotateId, this.ElementId, Drarivan.NotateXpressSdk.WorkerDefines.WRKR_DATA_USER_ROUTINE_ATTR_MEASUREMENTUNITS, (ulong) ((int) this.lclAngleUnit));
            if (res != 0)
            {
                Drarivan.NotateXpressSdk.ErrorHandler.HandleNotateError(res);
            }
            // Points are appended in array order with WrkrElementAddPoint. This adds new points,
            // whereas SetPoints overwrites existing points by index.
            for (int i = 0; i < this.lclPoints.Length; i++)
            {
                res = Drarivan.NotateXpressSdk.WorkerImports.WrkrElementAddPoint(internalNotateId, this.ElementId, this.lclPoints[i].X, this.lclPoints[i].Y);
                if (res != 0)
                {
                    Drarivan.NotateXpressSdk.ErrorHandler.HandleNotateError(res);
                }
            }
        }
        /// <summary>
        /// Sets the text shown for one angle unit. The call passes only NotateId, with no layer or
        /// element id, so it changes a default held by the notate object rather than an attribute
        /// of this element. It needs a connection; otherwise HandleNotateError receives
        /// Error_ObjectNotConnected and nothing is stored locally.
        /// </summary>
        public void SetAbbreviation(Drarivan.NotateXpressSdk.AngleUnit AngleUnit, string abbreviation)
        {
            if (this.NotateId != System.IntPtr.Zero)
            {
                int notateRes = 0;
                // The attribute id is 2081 plus the unit's distance from Degrees. Degrees maps to
                // 2081 itself, and a unit whose enum value is one above Degrees maps to 2082.
                // Adding units out of sequence would shift these ids.
                notateRes = Drarivan.NotateXpressSdk.WorkerImports.WrkrSetDefaultAttributeString(this.NotateId, 2081 + (int) AngleUnit - (int) Drarivan.NotateXpressSdk.AngleUnit.Degrees, abbreviation);
                if (notateRes != 0)
                {
                    Drarivan.NotateXpressSdk.ErrorHandler.HandleNotateError(notateRes);
                    return;
                }
            }
            else
            {
                Drarivan.NotateXpressSdk.ErrorHandler.HandleNotateError(Drarivan.NotateXpressSdk.NotateXpressResult.Error_ObjectNotConnected);
            }
        }
        /// <summary>
        /// Reads the abbreviation for one angle unit from the same notate-wide default that
        /// SetAbbreviation writes, using the same id formula. No local copy is kept, so an
        /// unconnected call goes to HandleNotateError and, if that returns, yields the variable's
        /// initial value.
        /// </summary>
        public string GetAbbreviation(Drarivan.NotateXpressSdk.AngleUnit AngleUnit)
        {
            System.String abbreviation = "";
            if (this.NotateId != System.IntPtr.Zero)
            {
                int notateRes = 0;
                // The native call fills abbreviation through ref. If the call fails and
                // HandleNotateError returns, the method still returns whatever the variable holds.
                notateRes = Drarivan.NotateXpressSdk.WorkerImports.WrkrGetDefaultAttributeString(this.NotateId, 2081 + (int) AngleUnit - (int) Drarivan.NotateXpressSdk.AngleUnit.Degrees, ref abbreviation);
                if (notateRes != 0)
                {
                    Drarivan.NotateXpressSdk.ErrorHandler.HandleNotateError(notateRes);
                }
            }
                else
                {
                Drarivan.NotateXpressSdk.ErrorHandler.HandleNotateError(Drarivan.NotateXpressSdk.NotateXpressResult.Error_ObjectNotConnected);
            }
            return abbreviation;
        }
        /// <summary>
        /// The pattern below is shared by the int, bool and enum properties. The setter stores the
        /// value first and then, if connected, writes it to the native object. The getter, if
        /// connected, reads the native value straight into the backing field. Either way, the field
        /// is what is returned.
        /// </summary>
        public int PenWidth
        {
            set
            {
                this.lclPenWidth = value;
                // A non-zero NotateId is the only test for being connected. Before connection, the
                // stored value waits for SetSpecificElement to send it.
                if (this.NotateId != System.IntPtr.Zero)
                {
                    int notateRes = Drarivan.NotateXpressSdk.WorkerImports.WrkrSetObjectAttributeLong(this.NotateId, this.LayerId, this.ElementId, Drarivan.NotateXpressSdk.WorkerDefines.WRKR_DATA_USER_ROUTINE_ATTR_PENWIDTH, value);
                    if (notateRes != 0)
                    {
                        Drarivan.NotateXpressSdk.ErrorHandler.HandleNotateError(notateRes);
                    }
                }
            }
            get
            {
                if (this.NotateId != System.IntPtr.Zero)
                {
                    // Passing the field as the out argument means a successful read replaces the
                    // cached width, so later unconnected reads return this refreshed value.
                    int notateRes = Drarivan.NotateXpressSdk.WorkerImports.WrkrGetObjectAttributeLong(this.NotateId, this.LayerId, this.ElementId, Drarivan.NotateXpressSdk.WorkerDefines.WRKR_DATA_USER_ROUTINE_ATTR_PENWIDTH, out this.lclPenWidth);
                    if (notateRes != 0)
                    {
                        Drarivan.NotateXpressSdk.ErrorHandler.HandleNotateError(notateRes);
                    }
                }
                // The long field is narrowed back to int for the public property.
                return (int) this.lclPenWidth;
            }
        }
        /// <summary>
        /// Same cache-and-forward pattern as PenWidth, using the gauge-length attribute. The
        /// default is 30.
        /// </summary>
        public int GaugeLength
        {
            set
            {
                this.lclGaugeLength = value;
                if (this.NotateId != System.IntPtr.Zero)
                {
                    int notateRes = Drarivan.NotateXpressSdk.WorkerImports.WrkrSetObjectAttributeLong(this.NotateId, this.LayerId, this.ElementId, Drarivan.NotateXpressSdk.WorkerDefines.WRKR_DATA_USER_ROUTINE_ATTR_GAUGELENGTH, value);
                    if (notateRes != 0)
                    {
                        Drarivan.NotateXpressSdk.ErrorHandler.HandleNotateError(notateRes);
                    }
                }
            }
            get
            {
                if (this.NotateId != System.IntPtr.Zero)
                {
                    int notateRes = Drarivan.NotateXpressSdk.WorkerImports.WrkrGetObjectAttributeLong(this.NotateId, this.LayerId, this.ElementId, Drarivan.NotateXpressSdk.WorkerDefines.WRKR_DATA_USER_ROUTINE_ATTR_GAUGELENGTH, out this.lclGaugeLength);
                    if (notateRes != 0)
                    {
                        Drarivan.NotateXpressSdk.ErrorHandler.HandleNotateError(notateRes);
                    }
                }
                return (int) this.lclGaugeLength;
            }
        }
        /// <summary>
        /// Same pattern, using the precision attribute. The default is 2.
        /// </summary>
        public int Precision
        {
            set
            {
                this.lclPrecision = value;
                if (this.NotateId != System.IntPtr.Zero)
                {
                    int notateRes = Drarivan.NotateXpressSdk.WorkerImports.WrkrSetObjectAttributeLong(this.NotateId, this.LayerId, this.ElementId, Drarivan.NotateXpressSdk.WorkerDefines.WRKR_DATA_USER_ROUTINE_ATTR_PRECISION, value);
                    if (notateRes != 0)
                    {
                        Drarivan.NotateXpressSdk.ErrorHandler.HandleNotateError(notateRes);
                    }
                }
            }
            get
            {
                if (this.NotateId != System.IntPtr.Zero)
                {
                    int notateRes = Drarivan.NotateXpressSdk.WorkerImports.WrkrGetObjectAttributeLong(this.NotateId, this.LayerId, this.ElementId, Drarivan.NotateXpressSdk.WorkerDefines.WRKR_DATA_USER_ROUTINE_ATTR_PRECISION, out this.lclPrecision);
                    if (notateRes != 0)
                    {
                        Drarivan.NotateXpressSdk.ErrorHandler.HandleNotateError(notateRes);
                    }
                }
                return (int) this.lclPrecision;
            }
        }
        /// <summary>
        /// Default false. It reads and writes the attribute constant named SHOWFULLNAME.
        /// </summary>
        public bool ShowAbbreviation
        {
            set
            {
                this.lclShowAbbreviation = value;
                if (this.NotateId != System.IntPtr.Zero)
                {
                    int notateRes = Drarivan.NotateXpressSdk.WorkerImports.WrkrSetObjectAttributeBool(this.NotateId, this.LayerId, this.ElementId, Drarivan.NotateXpressSdk.WorkerDefines.WRKR_DATA_USER_ROUTINE_ATTR_SHOWFULLNAME, value);
                    if (notateRes != 0)
                    {
                        Drarivan.NotateXpressSdk.ErrorHandler.HandleNotateError(notateRes);
                    }
                }
            }
            get
            {
                if (this.NotateId != System.IntPtr.Zero)
                {
                    int notateRes = Drarivan.NotateXpressSdk.WorkerImports.WrkrGetObjectAttributeBool(this.NotateId, this.LayerId, this.ElementId, Drarivan.NotateXpressSdk.WorkerDefines.WRKR_DATA_USER_ROUTINE_ATTR_SHOWFULLNAME, out this.lclShowAbbreviation);
                    if (notateRes != 0)
                    {
                        Drarivan.NotateXpressSdk.ErrorHandler.HandleNotateError(notateRes);
                    }
                }
                return this.lclShowAbbreviation;
            }
        }
        /// <summary>
        /// Default true. It uses the literal attribute id 2120, the same id used in
        /// SetSpecificElement.
        /// </summary>
        public bool ShowAngle
        {
            set
            {
                this.lclShowAngle = value;
                if (this.NotateId != System.IntPtr.Zero)
                {
                    int notateRes = Drarivan.NotateXpressSdk.WorkerImports.WrkrSetObjectAttributeBool(this.NotateId, this.LayerId, this.ElementId, 2120, value);
                    if (notateRes != 0)
                    {
                        Drarivan.NotateXpressSdk.ErrorHandler.HandleNotateError(notateRes);
                    }
                }
            }
            get
            {
                if (this.NotateId != System.IntPtr.Zero)
                {
                    int notateRes = Drarivan.NotateXpressSdk.WorkerImports.WrkrGetObjectAttributeBool(this.NotateId, this.LayerId, this.ElementId, 2120, out this.lclShowAngle);
                    if (notateRes != 0)
                    {
                        Drarivan.NotateXpressSdk.ErrorHandler.HandleNotateError(notateRes);
                    }
                }
                return this.lclShowAngle;
            }
        }
        /// <summary>
        /// Default true. It uses the show-gauge attribute in both directions.
        /// </summary>
        public bool ShowGauge
        {
            set
            {
                this.lclShowGauge = value;
                if (this.NotateId != System.IntPtr.Zero)
                {
                    int notateRes = Drarivan.NotateXpressSdk.WorkerImports.WrkrSetObjectAttributeBool(this.NotateId, this.LayerId, this.ElementId, Drarivan.NotateXpressSdk.WorkerDefines.WRKR_DATA_USER_ROUTINE_ATTR_SHOWGAUGE, value);
                    if (notateRes != 0)
                    {
                        Drarivan.NotateXpressSdk.ErrorHandler.HandleNotateError(notateRes);
                    }
                }
            }
            get
            {
                if (this.NotateId != System.IntPtr.Zero)
                {
                    int notateRes = Drarivan.NotateXpressSdk.WorkerImports.WrkrGetObjectAttributeBool(this.NotateId, this.LayerId, this.ElementId, Drarivan.NotateXpressSdk.WorkerDefines.WRKR_DATA_USER_ROUTINE_ATTR_SHOWGAUGE, out this.lclShowGauge);
                    if (notateRes != 0)
                    {
                        Drarivan.NotateXpressSdk.ErrorHandler.HandleNotateError(notateRes);
                    }
                }
                return this.lclShowGauge;
            }
        }
        /// <summary>
        /// The font used for the element's text. Ownership of lclLogFont moves between caller and
        /// class, as recorded by lclIsLogFontNotateCreated.
        /// </summary>
        public System.Drawing.Font TextFont
        {
            set
            {
                // A null font is rejected before any state changes, so the cached font and the
                // ownership flag stay as they were.
                if (value == null)
                {
                    throw new System.ArgumentNullException("value", "TextFont");
                }
                // The caller's Font object is stored by reference, not copied. Clearing the flag
                // means neither this getter nor Dispose will dispose it.
                this.lclLogFont = value;
                this.lclIsLogFontNotateCreated = false;
                if (this.NotateId != System.IntPtr.Zero)
                {
                    int notateRes;
                    // As in SetSpecificElement, a temporary GDI handle is created, handed to the
                    // native side and deleted at once, whatever the result. This setter uses
                    // WrkrPrgSetItemFont, while the initial push uses WrkrElementSetFont.
                    System.IntPtr newFontHandle = this.lclLogFont.ToHfont();
                    notateRes = Drarivan.NotateXpressSdk.WorkerImports.WrkrPrgSetItemFont(this.NotateId, this.LayerId, this.ElementId, newFontHandle);
                    Drarivan.NotateXpressSdk.WorkerImports.DeleteObject(newFontHandle);
                    if (notateRes != 0)
                    {
                        Drarivan.NotateXpressSdk.ErrorHandler.HandleNotateError(notateRes);
                    }
                }
            }
            // When connected, every get builds a new Font from the native handle. If the previous
            // font was owned by this class, it is disposed first, so a Font returned by an earlier
            // get becomes unusable after the next connected get. Unconnected gets return the
            // cached font unchanged.
            get
            {
                if (this.NotateId != System.IntPtr.Zero)
                {
                    int notateRes = 0;
                    System.IntPtr fontHandle;
                    notateRes = Drarivan.NotateXpressSdk.WorkerImports.WrkrPrgGetItemFont(this.NotateId, this.LayerId, this.ElementId, out fontHandle);
                    if (notateRes != 0)
                    {
                        Drarivan.NotateXpressSdk.ErrorHandler.HandleNotateError(notateRes);
                    }
                    // Only an owned font is disposed here. A font assigned by the caller is simply
                    // dropped from the cache and left for the caller to manage.
                    if (this.lclIsLogFontNotateCreated)
                    {
                        this.lclLogFont.Dispose();
                    }
                    // The rebuilt font is always owned, so the flag is set back to true, even if
                    // the previous font belonged to the caller.
                    this.lclLogFont = HelperNX.FontFromHfont(fontHandle);
                    this.lclIsLogFontNotateCreated = true;
                    // The handle returned by the native call is deleted once the managed Font has
                    // been built from it.
                    Drarivan.NotateXpressSdk.WorkerImports.DeleteObject(fontHandle);
                }
                return this.lclLogFont;
            }
        }
        /// <summary>
        /// Color properties write with ToWin32 and read with ColorTranslator.FromOle. For a plain
        /// RGB value such as 0x00FF0000, that gives blue again. Alpha is not kept, so a translucent
        /// color comes back opaque.
        /// </summary>
        public System.Drawing.Color PenColor
        {
            set
            {
                this.lclPenColor = value;
                if (this.NotateId != System.IntPtr.Zero)
                {
                    int notateRes = Drarivan.NotateXpressSdk.WorkerImports.WrkrSetObjectAttributeLong(this.NotateId, this.LayerId, this.ElementId, Drarivan.NotateXpressSdk.WorkerDefines.WRKR_DATA_USER_ROUTINE_ATTR_COLOR, System.Drawing.ColorTranslator.ToWin32(this.lclPenColor));
                    if (notateRes != 0)
                    {
                        Drarivan.NotateXpressSdk.ErrorHandler.HandleNotateError(notateRes);
                    }
                }
            }
            get
            {
                if (this.NotateId != System.IntPtr.Zero)
                {
                    // The native value arrives as a long and is narrowed to int for FromOle.
                    long colorInt;
                    int notateRes = Drarivan.NotateXpressSdk.WorkerImports.WrkrGetObjectAttributeLong(this.NotateId, this.LayerId, this.ElementId, Drarivan.NotateXpressSdk.WorkerDefines.WRKR_DATA_USER_ROUTINE_ATTR_COLOR, out colorInt);
                    this.lclPenColor = System.Drawing.ColorTranslator.FromOle((int) colorInt);
                    if (notateRes != 0)
                    {
                        Drarivan.NotateXpressSdk.ErrorHandler.HandleNotateError(notateRes);
                    }
                }
                return this.lclPenColor;
            }
        }
        /// <summary>
        /// Same write and read conversions as PenColor, using the text-color attribute. The default
        /// is black.
        /// </summary>
        public System.Drawing.Color TextColor
        {
            set
            {
                this.lclTextColor = value;
                if (this.NotateId != System.IntPtr.Zero)
                {
                    int notateRes = Drarivan.NotateXpressSdk.WorkerImports.WrkrSetObjectAttributeLong(this.NotateId, this.LayerId, this.ElementId, Drarivan.NotateXpressSdk.WorkerDefines.WRKR_DATA_USER_ROUTINE_ATTR_TEXTCOLOR, System.Drawing.ColorTranslator.ToWin32(this.lclTextColor));
                    if (notateRes != 0)
                    {
                        Drarivan.NotateXpressSdk.ErrorHandler.HandleNotateError(notateRes);
                    }
                }
            }
            get
            {
                if (this.NotateId != System.IntPtr.Zero)
                {
                    long colorInt;
                    int notateRes = Drarivan.NotateXpressSdk.WorkerImports.WrkrGetObjectAttributeLong(this.NotateId, this.LayerId, this.ElementId, Drarivan.NotateXpressSdk.WorkerDefines.WRKR_DATA_USER_ROUTINE_ATTR_TEXTCOLOR, out colorInt);
                    this.lclTextColor = System.Drawing.ColorTranslator.FromOle((int) colorInt);
                    if (notateRes != 0)
                    {
                        Drarivan.NotateXpressSdk.ErrorHandler.HandleNotateError(notateRes);
                    }
                }
                return this.lclTextColor;
            }
        }
        /// <summary>
        /// Same conversions, using the fill-color attribute. The default is white.
        /// </summary>
        public System.Drawing.Color BackColor
        {
            set
            {
                this.lclBackColor = value;
                if (this.NotateId != System.IntPtr.Zero)
                {
                    int notateRes = Drarivan.NotateXpressSdk.WorkerImports.WrkrSetObjectAttributeLong(this.NotateId, this.LayerId, this.ElementId, Drarivan.NotateXpressSdk.WorkerDefines.WRKR_DATA_USER_ROUTINE_ATTR_FILLCOLOR, System.Drawing.ColorTranslator.ToWin32(this.lclBackColor));
                    if (notateRes != 0)
                    {
                        Drarivan.NotateXpressSdk.ErrorHandler.HandleNotateError(notateRes);
                    }
                }
            }
            get
            {
                if (this.NotateId != System.IntPtr.Zero)
                {
                    long colorInt;
                    int notateRes = Drarivan.NotateXpressSdk.WorkerImports.WrkrGetObjectAttributeLong(this.NotateId, this.LayerId, this.ElementId, Drarivan.NotateXpressSdk.WorkerDefines.WRKR_DATA_USER_ROUTINE_ATTR_FILLCOLOR, out colorInt);
                    this.lclBackColor = System.Drawing.ColorTranslator.FromOle((int) colorInt);
                    if (notateRes != 0)
                    {
                        Drarivan.NotateXpressSdk.ErrorHandler.HandleNotateError(notateRes);
                    }
                }
                return this.lclBackColor;
            }
        }
        /// <summary>
        /// The default is Transparent. The enum is stored and sent as its int value.
        /// </summary>
        public Drarivan.NotateXpressSdk.BackStyle BackStyle
        {
            set
            {
                this.lclBackStyle = value;
                if (this.NotateId != System.IntPtr.Zero)
                {
                    int notateRes = Drarivan.NotateXpressSdk.WorkerImports.WrkrSetObjectAttributeLong(this.NotateId, this.LayerId, this.ElementId, Drarivan.NotateXpressSdk.WorkerDefines.WRKR_DATA_USER_ROUTINE_ATTR_BACKSTYLE, (int) value);
                    if (notateRes != 0)
                    {
                        Drarivan.NotateXpressSdk.ErrorHandler.HandleNotateError(notateRes);
                    }
                }
            }
            get
            {
                // enumInt starts from the cached style, so when unconnected the final cast below
                // just returns the current style. When connected, the native call's out value
                // replaces it.
                long enumInt = (int) this.lclBackStyle;
                if (this.NotateId != System.IntPtr.Zero)
                {
                    enumInt = (int) this.lclBackStyle;
                    int notateRes = Drarivan.NotateXpressSdk.WorkerImports.WrkrGetObjectAttributeLong(this.NotateId, this.LayerId, this.ElementId, Drarivan.NotateXpressSdk.WorkerDefines.WRKR_DATA_USER_ROUTINE_ATTR_BACKSTYLE, out enumInt);
                    if (notateRes != 0)
                    {
                        Drarivan.NotateXpressSdk.ErrorHandler.HandleNotateError(notateRes);
                    }
                }
                // Unlike the other enum getters, this cast and store run in both cases. No check
                // is made that the native number is a defined BackStyle member.
                this.lclBackStyle = (Drarivan.NotateXpressSdk.BackStyle) ((int) enumInt);
                return this.lclBackStyle;
            }
        }
        /// <summary>
        /// Style of the first end point. Its field has no initializer, so it starts at the enum's
        /// zero value.
        /// </summary>
        public Drarivan.NotateXpressSdk.EndPointStyle BeginPointStyle
        {
            set
            {
                this.lclBeginPointStyle = value;
                if (this.NotateId != System.IntPtr.Zero)
                {
                    int notateRes = Drarivan.NotateXpressSdk.WorkerImports.WrkrSetObjectAttributeLong(this.NotateId, this.LayerId, this.ElementId, Drarivan.NotateXpressSdk.WorkerDefines.WRKR_DATA_USER_ROUTINE_ATTR_POINTSTYLEBEGIN, (int) value);
                    if (notateRes != 0)
                    {
                        Drarivan.NotateXpressSdk.ErrorHandler.HandleNotateError(notateRes);
                    }
                }
            }
            get
            {
                // When unconnected, the cached style is returned unchanged. When connected, the
                // value written by the native out parameter becomes the new cache.
                long enumInt = (int) this.lclBeginPointStyle;
                if (this.NotateId != System.IntPtr.Zero)
                {
                    enumInt = (int) this.lclPenFillStyle;
                    int notateRes = Drarivan.NotateXpressSdk.WorkerImports.WrkrGetObjectAttributeLong(this.NotateId, this.LayerId, this.ElementId, Drarivan.NotateXpressSdk.WorkerDefines.WRKR_DATA_USER_ROUTINE_ATTR_POINTSTYLEBEGIN, out enumInt);
                    if (notateRes != 0)
                    {
                        Drarivan.NotateXpressSdk.ErrorHandler.HandleNotateError(notateRes);
                    }
                    // The native number is cast straight to EndPointStyle with no range check.
                    this.lclBeginPointStyle = (Drarivan.NotateXpressSdk.EndPointStyle) ((int) enumInt);
                }
                return this.lclBeginPointStyle;
            }
        }
        /// <summary>
        /// Style of the last end point. It starts at the enum's zero value and follows the same
        /// read and write steps as BeginPointStyle.
        /// </summary>
        public Drarivan.NotateXpressSdk.EndPointStyle EndPointStyle
        {
            set
            {
                this.lclEndPointStyle = value;
                if (this.NotateId != System.IntPtr.Zero)
                {
                    int notateRes = Drarivan.NotateXpressSdk.WorkerImports.WrkrSetObjectAttributeLong(this.NotateId, this.LayerId, this.ElementId, Drarivan.NotateXpressSdk.WorkerDefines.WRKR_DATA_USER_ROUTINE_ATTR_POINTSTYLEEND, (int) value);
                    if (notateRes != 0)
                    {
                        Drarivan.NotateXpressSdk.ErrorHandler.HandleNotateError(notateRes);
                    }
                }
            }
            get
            {
                long enumInt = (int) this.lclEndPointStyle;
                if (this.NotateId != System.IntPtr.Zero)
                {
                    enumInt = (int) this.lclPenFillStyle;
                    int notateRes = Drarivan.NotateXpressSdk.WorkerImports.WrkrGetObjectAttributeLong(this.NotateId, this.LayerId, this.ElementId, Drarivan.NotateXpressSdk.WorkerDefines.WRKR_DATA_USER_ROUTINE_ATTR_POINTSTYLEEND, out enumInt);
                    if (notateRes != 0)
                    {
                        Drarivan.NotateXpressSdk.ErrorHandler.HandleNotateError(notateRes);
                    }
                    this.lclEndPointStyle = (Drarivan.NotateXpressSdk.EndPointStyle) ((int) enumInt);
                }
                return this.lclEndPointStyle;
            }
        }
        /// <summary>
        /// The default is Solid. When connected, the getter reads the native pen style and replaces
        /// the cache with it.
        /// </summary>
        public Drarivan.NotateXpressSdk.PenStyle PenStyle
        {
            set
            {
                this.lclPenStyle = value;
                if (this.NotateId != System.IntPtr.Zero)
                {
                    int notateRes = Drarivan.NotateXpressSdk.WorkerImports.WrkrSetObjectAttributeLong(this.NotateId, this.LayerId, this.ElementId, Drarivan.NotateXpressSdk.WorkerDefines.WRKR_DATA_USER_ROUTINE_ATTR_PENSTYLE, (int) value);
                    if (notateRes != 0)
                    {
                        Drarivan.NotateXpressSdk.ErrorHandler.HandleNotateError(notateRes);
                    }
                }
            }
            get
            {
                long enumInt = (int) this.lclPenStyle;
                if (this.NotateId != System.IntPtr.Zero)
                {
                    enumInt = (int) this.lclPenStyle;
                    int notateRes = Drarivan.NotateXpressSdk.WorkerImports.WrkrGetObjectAttributeLong(this.NotateId, this.LayerId, this.ElementId, Drarivan.NotateXpressSdk.WorkerDefines.WRKR_DATA_USER_ROUTINE_ATTR_PENSTYLE, out enumInt);
                    if (notateRes != 0)
                    {
                        Drarivan.NotateXpressSdk.ErrorHandler.HandleNotateError(notateRes);
                    }
                    this.lclPenStyle = (Drarivan.NotateXpressSdk.PenStyle) ((int) enumInt);
                }
                return this.lclPenStyle;
            }
        }
        /// <summary>
        /// The default is Opaque. It has the same cache-and-forward behaviour as the other enum
        /// properties.
        /// </summary>
        public Drarivan.NotateXpressSdk.PenFillStyle PenFillStyle
        {
            set
            {
                this.lclPenFillStyle = value;
                if (this.NotateId != System.IntPtr.Zero)
                {
                    int notateRes = Drarivan.NotateXpressSdk.WorkerImports.WrkrSetObjectAttributeLong(this.NotateId, this.LayerId, this.ElementId, Drarivan.NotateXpressSdk.WorkerDefines.WRKR_DATA_USER_ROUTINE_ATTR_PENFILLSTYLE, (int) value);
                    if (notateRes != 0)
                    {
                        Drarivan.NotateXpressSdk.ErrorHandler.HandleNotateError(notateRes);
                    }
                }
            }
            get
            {
                long enumInt = (int) this.lclPenFillStyle;
                if (this.NotateId != System.IntPtr.Zero)
                {
                    enumInt = (int) this.lclPenFillStyle;
                    int notateRes = Drarivan.NotateXpressSdk.WorkerImports.WrkrGetObjectAttributeLong(this.NotateId, this.LayerId, this.ElementId, Drarivan.NotateXpressSdk.WorkerDefines.WRKR_DATA_USER_ROUTINE_ATTR_PENFILLSTYLE, out enumInt);
                    if (notateRes != 0)
                    {
                        Drarivan.NotateXpressSdk.ErrorHandler.HandleNotateError(notateRes);
                    }
                    this.lclPenFillStyle = (Drarivan.NotateXpressSdk.PenFillStyle) ((int) enumInt);
                }
                return this.lclPenFillStyle;
            }
        }
        /// <summary>
        /// The default is Degrees. This unit selects which measurement unit the element displays.
        /// The text for each unit is handled separately by SetAbbreviation and GetAbbreviation.
        /// </summary>
        public Drarivan.NotateXpressSdk.AngleUnit AngleUnit
        {
            set
            {
                this.lclAngleUnit = value;
                if (this.NotateId != System.IntPtr.Zero)
                {
                    int notateRes = Drarivan.NotateXpressSdk.WorkerImports.WrkrSetObjectAttributeLong(this.NotateId, this.LayerId, this.ElementId, Drarivan.NotateXpressSdk.WorkerDefines.WRKR_DATA_USER_ROUTINE_ATTR_MEASUREMENTUNITS, (int) value);
                    if (notateRes != 0)
                    {
                        Drarivan.NotateXpressSdk.ErrorHandler.HandleNotateError(notateRes);
                    }
                }
            }
            get
            {
                long enumInt = (int) this.lclAngleUnit;
                if (this.NotateId != System.IntPtr.Zero)
                {
                    enumInt = (int) this.lclAngleUnit;
                    int notateRes = Drarivan.NotateXpressSdk.WorkerImports.WrkrGetObjectAttributeLong(this.NotateId, this.LayerId, this.ElementId, Drarivan.NotateXpressSdk.WorkerDefines.WRKR_DATA_USER_ROUTINE_ATTR_MEASUREMENTUNITS, out enumInt);
                    if (notateRes != 0)
                    {
                        Drarivan.NotateXpressSdk.ErrorHandler.HandleNotateError(notateRes);
                    }
                    this.lclAngleUnit = (Drarivan.NotateXpressSdk.AngleUnit) ((int) enumInt);
                }
                return this.lclAngleUnit;
            }
        }
        /// <summary>
        /// Read-only, because the angle is produced by the native element from its points. When
        /// unconnected, it returns the last value read, or 0 if it was never read.
        /// </summary>
        public float ProtractorAngle
        {
            get
            {
                if (this.NotateId != System.IntPtr.Zero)
                {
                    // The native call writes the angle directly into the cache field through out.
                    int notateRes = Drarivan.NotateXpressSdk.WorkerImports.WrkrPrgGetProtractorAngle(this.NotateId, this.LayerId, this.ElementId, out this.lclProtractorAngle);
                    if (notateRes != 0)
                    {
                        Drarivan.NotateXpressSdk.ErrorHandler.HandleNotateError(notateRes);
                    }
                }
                return this.lclProtractorAngle;
            }
        }
        /// <summary>
        /// When connected, rebuilds the point list from the native element and replaces lclPoints
        /// with the new array. When unconnected, it returns the cached array itself, which may be
        /// the same array object the caller passed to SetPoints.
        /// </summary>
        public System.Drawing.Point[] GetPoints()
        {
            if (this.NotateId != System.IntPtr.Zero)
            {
                System.Drawing.Point[] outPoints;
                // One Point value is reused for every index. Because Point is a struct, each
                // SetValue stores a separate copy.
                System.Drawing.Point tempPoint = new System.Drawing.Point(0);
                long countOfPoints;
                int notateRes;
                int iPointNumber;
                // The point count is read first and sizes the result. A count of 3, for example,
                // gives an array of length 3 filled at indices 0, 1 and 2, and a count of 0 gives
                // an empty array.
                notateRes = Drarivan.NotateXpressSdk.WorkerImports.WrkrGetObjectAttributeLong(this.NotateId, this.LayerId, this.ElementId, Drarivan.NotateXpressSdk.WorkerDefines.WRKR_DATA_USER_ROUTINE_ATTR_POINTCOUNT, out countOfPoints);
                if (notateRes != 0)
                {
                    Drarivan.NotateXpressSdk.ErrorHandler.HandleNotateError(notateRes);
                }
                outPoints = new System.Drawing.Point[countOfPoints];
                for (iPointNumber = 0; iPointNumber < countOfPoints; iPointNumber++)
                {
                    int passX;
                    int passY;
                    // Points are fetched one index at a time through out parameters.
                    notateRes = Drarivan.NotateXpressSdk.WorkerImports.WrkrPrgGetItemPoint(this.NotateId, this.LayerId, this.ElementId, iPointNumber, out passX, out passY);
                    if (notateRes != 0)
                    {
                        Drarivan.NotateXpressSdk.ErrorHandler.HandleNotateError(notateRes);
                    }
                    tempPoint.X = passX;
                    tempPoint.Y = passY;
                    outPoints.SetValue(tempPoint, iPointNumber);
                }
				// The cache is replaced only after the loop finishes, so an unconnected GetPoints
				// afterwards returns this same array.
				this.lclPoints = outPoints;
            }
            return this.lclPoints;
        }
        /// <summary>
        /// Stores the caller's array by reference, then, if connected, overwrites the native points
        /// at indices 0 to Length−1. It calls WrkrPrgSetItemPoint and never adds points, so the
        /// native element needs a point at each index. When unconnected, the array waits for
        /// SetSpecificElement, which appends the points instead.
        /// </summary>
        public void SetPoints(System.Drawing.Point[] points)
        {
            // The array is not copied, so later changes the caller makes to it also change what
            // GetPoints returns and what SetSpecificElement sends. A null array stays cached, and
            // a connected call then throws when the loop reads Length.
            this.lclPoints = points;
            if (this.NotateId != System.IntPtr.Zero)
            {
                int notateRes;
                for (int i = 0; i < lclPoints.Length; i++)
                {
                    notateRes = Drarivan.NotateXpressSdk.WorkerImports.WrkrPrgSetItemPoint(this.NotateId, this.LayerId, this.ElementId, i, this.lclPoints[i].X, this.lclPoints[i].Y);
                    if (notateRes != 0)
                    {
						Drarivan.NotateXpressSdk.ErrorHandler.HandleNotateError(notateRes);
                    }
                }
            }
        }
		#region CodeProtected
		/// <summary>
		/// Releases the cached font only when called from Dispose and only if this class owns it,
		/// which means it was not assigned by the caller. Derived classes can override this to
		/// release their own resources.
		/// </summary>
		protected virtual void Dispose(bool disposing)
		{
			// When disposing is false, nothing is touched, because the Font is a managed object.
			if(disposing && lclIsLogFontNotateCreated)
			{
				lclLogFont.Dispose();
			}
		}
		#region IDisposable Members
		/// <summary>
		/// Public entry point of IDisposable. It releases managed resources through Dispose(true).
		/// </summary>
		public void Dispose()
		{
			Dispose(true);
			// Finalization is suppressed because cleanup has already run.
			System.GC.SuppressFinalize(this);
		}
		#endregion
		#endregion
	}
}
