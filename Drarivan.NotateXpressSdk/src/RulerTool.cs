/*
 * Represents one ruler annotation whose settings live in local fields until the element exists in
 * the native library, then read and write through to it. While NotateId is zero, setters only
 * update the fields and getters return them. Once it is nonzero, each setter writes the native
 * attribute addressed by NotateId, LayerId and ElementId, and each getter refreshes its field from
 * the native side. SetSpecificElement pushes every cached field, including the points, onto a
 * newly created element in one pass. The class owns the GDI font objects it creates and tracks
 * that ownership so Dispose frees only those.
 */
using System;
using System.Drawing;
using System.Windows.Forms;

namespace Drarivan.NotateXpressSdk
{
	/// <summary>
	/// Ruler annotations measure distance and display the coordintes of the points that the line drawn between
	/// </summary>
	public class RulerTool : Element, IDisposable
	{
		/// <summary>
		/// This field is only filled by the RulerLength getter and keeps 0 until the element is
		/// attached.
		/// </summary>
		private float  lclRulerLength;
		/// <summary>
		/// These defaults apply when SetSpecificElement runs before any setter: a 2-pixel pen, a
		/// 30-pixel gauge and 2 decimal places.
		/// </summary>
		private long   lclPenWidth = 2;
		private long   lclGaugeLength = 30;
		private long   lclPrecision = 2;
		private bool   lclShowAbbreviation;
		private bool   lclShowLength = true;
		private bool   lclShowGauge = true;
		/// <summary>
		/// The points start as an empty array, so SetSpecificElement adds no points unless
		/// SetPoints ran first.
		/// </summary>
		private Point[] lclPoints = new Point[0];
		private EndPointStyle lclBeginPointStyle;			
		private EndPointStyle lclEndPointStyle;
		private Font          lclLogFont = new Font("Times New Roman", 15.0f);
		/// <summary>
		/// True means this class created lclLogFont, starting with the default Times New Roman
		/// font, and must dispose it. False means the caller supplied it through TextFont, and it
		/// is never disposed here.
		/// </summary>
		private bool          lclIsLogFontNotateCreated = true;
		private Color         lclPenColor=new Color();
		private Color         lclTextColor=new Color();
		private Color         lclBackColor=new Color();
		private BackStyle     lclBackStyle = BackStyle.Transparent;
		private PenStyle      lclPenStyle = PenStyle.Solid;
		private PenFillStyle  lclPenFillStyle = PenFillStyle.Opaque;
		private MeasurementUnit lclMeasurementUnit = MeasurementUnit.Inches;

		/// <summary>
		/// Create a new RulerTool instance
		/// </summary>
		public RulerTool() : base()
		{
			// The pen, text and back colors start as blue, black and white.
			lclPenColor = Color.Blue;
			lclTextColor = Color.Black;
			lclBackColor = Color.White;
		}

		/// <summary>
		/// Copies every cached setting onto the native element using the id passed in, in a fixed
		/// order. The pen width is set first, then the points are appended, then the remaining
		/// attributes and font. Each call's error is reported before the next runs, so if
		/// HandleNotateError returns, the remaining attributes are still applied.
		/// </summary>
		internal override protected void SetSpecificElement(IntPtr internalNotateId)
		{
			int iErr;

			// set the width of the ruler

			iErr = WorkerImports.WrkrPrgSetElementAttributeLong(internalNotateId, ElementId, WorkerDefines.WRKR_DATA_USER_ROUTINE_ATTR_PENWIDTH, (ulong)lclPenWidth);
			if(iErr != 0)
			{
				ErrorHandler.HandleNotateError(iErr);
			}

			// add the points

			int i;
			// Points are appended with AddPoint in array order, so the element gains exactly
			// lclPoints.Length points.
			for(i = 0; i < lclPoints.Length; i++)
			{
				iErr = WorkerImports.WrkrElementAddPoint(internalNotateId, ElementId, lclPoints[i].X, lclPoints[i].Y);
				if(iErr != 0)
				{
					ErrorHandler.HandleNotateError(iErr);
				}
			}

			// set the gauge length

			iErr = WorkerImports.WrkrPrgSetElementAttributeLong(internalNotateId, ElementId, WorkerDefines.WRKR_DATA_USER_ROUTINE_ATTR_GAUGELENGTH, (ulong)lclGaugeLength);
			if(iErr != 0)
			{
				ErrorHandler.HandleNotateError(iErr);
			}

			// set the precision

			iErr = WorkerImports.WrkrPrgSetElementAttributeLong(internalNotateId, ElementId, WorkerDefines.WRKR_DATA_USER_ROUTINE_ATTR_PRECISION, (ulong)lclPrecision);
			if(iErr != 0)
			{
				ErrorHandler.HandleNotateError(iErr);
			}
			
			// set the ShowAbbreviation

			iErr = WorkerImports.WrkrPrgSetElementAttributeBool(internalNotateId, ElementId, WorkerDefines.WRKR_DATA_USER_ROUTINE_ATTR_SHOWFULLNAME, lclShowAbbreviation);
			if(iErr != 0)
			{
				ErrorHandler.HandleNotateError(iErr);
			}

			// set the ShowLength

			iErr = WorkerImports.WrkrPrgSetElementAttributeBool(internalNotateId, ElementId, WorkerDefines.WRKR_DATA_USER_ROUTINE_ATTR_SHOWLENGTH, lclShowLength);
			if(iErr != 0)
			{
				ErrorHandler.HandleNotateError(iErr);
			}

			// set the ShowGauge

			iErr = WorkerImports.WrkrPrgSetElementAttributeBool(internalNotateId, ElementId, WorkerDefines.WRKR_DATA_USER_ROUTINE_ATTR_SHOWGAUGE, lclShowGauge);
			if(iErr != 0)
			{
				ErrorHandler.HandleNotateError(iErr);
			}

			// set the font

			IntPtr LogFontHandle = lclLogFont.ToHfont();
			iErr = WorkerImports.WrkrElementSetFont(internalNotateId, ElementId, LogFontHandle);
			WorkerImports.DeleteObject(LogFontHandle);
			if(iErr != 0)
			{
				ErrorHandler.HandleNotateError(iErr);
			}

			// set the color

			iErr = WorkerImports.WrkrPrgSetElementAttributeLong(internalNotateId, ElementId, WorkerDefines.WRKR_DATA_USER_ROUTINE_ATTR_COLOR, (ulong)ColorTranslator.ToWin32(lclPenColor));
			if(iErr != 0)
			{
				ErrorHandler.HandleNotateError(iErr);
			}
			// set the text color

			iErr = WorkerImports.WrkrPrgSetElementAttributeLong(internalNotateId, ElementId, WorkerDefines.WRKR_DATA_USER_ROUTINE_ATTR_TEXTCOLOR, (ulong)ColorTranslator.ToWin32(lclTextColor));
			if(iErr != 0)
			{
				ErrorHandler.HandleNotateError(iErr);
			}

			// set the fill color

			iErr = WorkerImports.WrkrPrgSetElementAttributeLong(internalNotateId, ElementId, WorkerDefines.WRKR_DATA_USER_ROUTINE_ATTR_FILLCOLOR, (ulong)ColorTranslator.ToWin32(lclBackColor));
			if(iErr != 0)
			{
				ErrorHandler.HandleNotateError(iErr);
			}

			// set the background fill style

			iErr = WorkerImports.WrkrPrgSetElementAttributeLong(internalNotateId, ElementId, WorkerDefines.WRKR_DATA_USER_ROUTINE_ATTR_BACKSTYLE, (ulong)(int)lclBackStyle);
			if(iErr != 0)
			{
				ErrorHandler.HandleNotateError(iErr);
			}

			// set the BeginPointStyle

			iErr = WorkerImports.WrkrPrgSetElementAttributeLong(internalNotateId, ElementId, WorkerDefines.WRKR_DATA_USER_ROUTINE_ATTR_POINTSTYLEBEGIN, (ulong)(int)lclBeginPointStyle);
			if(iErr != 0)
			{
				ErrorHandler.HandleNotateError(iErr);
			}

			// set the EndPointStyle

			iErr = WorkerImports.WrkrPrgSetElementAttributeLong(internalNotateId, ElementId, WorkerDefines.WRKR_DATA_USER_ROUTINE_ATTR_POINTSTYLEEND, (ulong)(int)lclEndPointStyle);
			if(iErr != 0)
			{
				ErrorHandler.HandleNotateError(iErr);
			}

			// set the PenStyle

			iErr = WorkerImports.WrkrPrgSetElementAttributeLong(internalNotateId, ElementId, WorkerDefines.WRKR_DATA_USER_ROUTINE_ATTR_PENSTYLE, (ulong)(int)lclPenStyle);
			if(iErr != 0)
			{
				ErrorHandler.HandleNotateError(iErr);
			}

			// set the PenFillStyle

			iErr = WorkerImports.WrkrPrgSetElementAttributeLong(internalNotateId, ElementId, WorkerDefines.WRKR_DATA_USER_ROUTINE_ATTR_PENFILLSTYLE, (ulong)(int)lclPenFillStyle);
			if(iErr != 0)
			{
				ErrorHandler.HandleNotateError(iErr);
			}
			
			// set the MeasurementUnit

			iErr = WorkerImports.WrkrPrgSetElementAttributeLong(internalNotateId, ElementId, WorkerDefines.WRKR_DATA_USER_ROUTINE_ATTR_MEASUREMENTUNITS, (ulong)(int)lclMeasurementUnit);
			if(iErr != 0)
			{
				ErrorHandler.HandleNotateError(iErr);
			}
		}

		/// <summary>
		/// Specifies the abbreviation that will be used when displaying ruler length.
		/// </summary>
		public void SetAbbreviation(MeasurementUnit measurementUnit, string abbreviation)
		{
			// Here the attached state is tested through NotateId rather than a Connected flag.
			// Without a notate id, nothing is written.
			if(NotateId != System.IntPtr.Zero)
			{
				int iErr = 0;

                // The attribute id is found by offset. The unit's value minus RULER_UNIT_POINTS is
                // added to the unit-names base id. A unit equal to RULER_UNIT_POINTS uses the base
                // id itself, and each later unit value moves one id further.
                iErr = WorkerImports.WrkrSetDefaultAttributeString(NotateId, WorkerDefines.YZAAV_DEFAULTS_GUAGEUNITNAMES - WorkerDefines.RULER_UNIT_POINTS + (int)measurementUnit, abbreviation);
				if(iErr != 0)
				{
					ErrorHandler.HandleNotateError(iErr);
				}
			}
			else
			{
				ErrorHandler.HandleNotateError(WorkerDefines.ERR_NOT_CONNECTED);
			}
		}

		/// <summary>
		/// Gets the abbreviated unit name.
		/// </summary>
		public string GetAbbreviation(MeasurementUnit measurementUnit)
		{
			// The string starts empty, so an unattached call returns it unchanged after reporting
			// the error.
			string abbreviation = "";

			if(NotateId != System.IntPtr.Zero)
			{
				int iErr = 0;

                // The same base-plus-offset id as SetAbbreviation is used, so each unit reads the
                // name that SetAbbreviation stored for it.
                iErr = WorkerImports.WrkrGetDefaultAttributeString(NotateId, WorkerDefines.YZAAV_DEFAULTS_GUAGEUNITNAMES - WorkerDefines.RULER_UNIT_POINTS + (int)measurementUnit, ref abbreviation);
				if(iErr != 0)
				{
					ErrorHandler.HandleNotateError(iErr);
				}
			}
			else
			{
				ErrorHandler.HandleNotateError(WorkerDefines.ERR_NOT_CONNECTED);
			}

			return abbreviation;
		}

		/// <summary>
		/// Specifies the width of the line used to draw the ruler
		/// </summary>
		public int PenWidth
		{
			// The getter writes the native value straight into the cache field through the out
			// parameter. Once attached, every read refreshes lclPenWidth.
			get 
			{
				if(NotateId != System.IntPtr.Zero)
				{
					int iErr;
					iErr = WorkerImports.WrkrGetObjectAttributeLong(NotateId, LayerId, ElementId, WorkerDefines.WRKR_DATA_USER_ROUTINE_ATTR_PENWIDTH, out lclPenWidth);
					if(iErr != 0)
					{
						ErrorHandler.HandleNotateError(iErr);
					}
				}

				return (int)lclPenWidth;
			}

			set 
			{
				// The cache is updated before the attached check. A value set while detached is
				// therefore kept and later applied by SetSpecificElement.
				lclPenWidth = value;

				if(NotateId != System.IntPtr.Zero)
				{
					int iErr;
					iErr = WorkerImports.WrkrSetObjectAttributeLong(NotateId, LayerId, ElementId, WorkerDefines.WRKR_DATA_USER_ROUTINE_ATTR_PENWIDTH, value);
					if(iErr != 0)
					{
						ErrorHandler.HandleNotateError(iErr);
					}
				}

			}
		}

		/// <summary>
		/// Specifies the length of the gauge in pixels
		/// </summary>
		public int GaugeLength
		{
			get 
			{
				if(NotateId != System.IntPtr.Zero)
				{
					int iErr;
					iErr = WorkerImports.WrkrGetObjectAttributeLong(NotateId, LayerId, ElementId, WorkerDefines.WRKR_DATA_USER_ROUTINE_ATTR_GAUGELENGTH, out lclGaugeLength);
					if(iErr != 0)
					{
						ErrorHandler.HandleNotateError(iErr);
					}
				}
				// The cached long is narrowed to int with an unchecked cast.
				return (int)lclGaugeLength;
			}

			set 
			{
				lclGaugeLength = value;

				if(NotateId != System.IntPtr.Zero)
				{
					int iErr;
					iErr = WorkerImports.WrkrSetObjectAttributeLong(NotateId, LayerId, ElementId, WorkerDefines.WRKR_DATA_USER_ROUTINE_ATTR_GAUGELENGTH, value);
					if(iErr != 0)
					{
						ErrorHandler.HandleNotateError(iErr);
					}
				}
			}
		}

		/// <summary>
		/// The number of decimal points to display for the ruler length
		/// </summary>
		public int Precision
		{
			get 
			{
				if(NotateId != System.IntPtr.Zero)
				{
					int iErr;
					iErr = WorkerImports.WrkrGetObjectAttributeLong(NotateId, LayerId, ElementId, WorkerDefines.WRKR_DATA_USER_ROUTINE_ATTR_PRECISION, out lclPrecision);
					if(iErr != 0)
					{
						ErrorHandler.HandleNotateError(iErr);
					}
				}
				return (int)lclPrecision;
			}

			set 
			{
				lclPrecision = value;

				if(NotateId != System.IntPtr.Zero)
				{
					int iErr;
					iErr = WorkerImports.WrkrSetObjectAttributeLong(NotateId, LayerId, ElementId, WorkerDefines.WRKR_DATA_USER_ROUTINE_ATTR_PRECISION, value);
					if(iErr != 0)
					{
						ErrorHandler.HandleNotateError(iErr);
					}
				}
			}
		}

		/// <summary>
		/// Whether to display the abbreviated measurement unit
		/// </summary>
		public bool ShowAbbreviation
		{
			get 
			{
				if(NotateId != System.IntPtr.Zero)
				{
					int iErr;
					// The native flag is read into lclShowAbbreviation, so the cache follows the
					// element once attached.
					iErr = WorkerImports.WrkrGetObjectAttributeBool(NotateId, LayerId, ElementId, WorkerDefines.WRKR_DATA_USER_ROUTINE_ATTR_SHOWFULLNAME, out lclShowAbbreviation);
					if(iErr != 0)
					{
						ErrorHandler.HandleNotateError(iErr);
					}
				}

				return lclShowAbbreviation;
			}

			set 
			{
				lclShowAbbreviation = value;

				if(NotateId != System.IntPtr.Zero)
				{
					int iErr;
					iErr = WorkerImports.WrkrSetObjectAttributeBool(NotateId, LayerId, ElementId, WorkerDefines.WRKR_DATA_USER_ROUTINE_ATTR_SHOWFULLNAME, value);
					if(iErr != 0)
					{
						ErrorHandler.HandleNotateError(iErr);
					}
				}

			}
		}

		/// <summary>
		/// Whether to display the length of the ruler
		/// </summary>
		public bool ShowLength
		{
			get 
			{
				if(NotateId != System.IntPtr.Zero)
				{
					int iErr;
					iErr = WorkerImports.WrkrGetObjectAttributeBool(NotateId, LayerId, ElementId, WorkerDefines.WRKR_DATA_USER_ROUTINE_ATTR_SHOWLENGTH, out lclShowLength);
					if(iErr != 0)
					{
						ErrorHandler.HandleNotateError(iErr);
					}
				}
				return lclShowLength;
			}

			set 
			{
				lclShowLength = value;

				if(NotateId != System.IntPtr.Zero)
				{
					int iErr;
					iErr = WorkerImports.WrkrSetObjectAttributeBool(NotateId, LayerId, ElementId, WorkerDefines.WRKR_DATA_USER_ROUTINE_ATTR_SHOWLENGTH, value);
					if(iErr != 0)
					{
						ErrorHandler.HandleNotateError(iErr);
					}
				}
			}
		}

		/// <summary>
		/// Whether to show the gauge that the ruler sits on
		/// </summary>
		public bool ShowGauge
		{
			get 
			{
				if(NotateId != System.IntPtr.Zero)
				{
					int iErr;
					iErr = WorkerImports.WrkrGetObjectAttributeBool(NotateId, LayerId, ElementId, WorkerDefines.WRKR_DATA_USER_ROUTINE_ATTR_SHOWGAUGE, out lclShowGauge);
					if(iErr != 0)
					{
						ErrorHandler.HandleNotateError(iErr);
					}
				}
				return lclShowGauge;
			}

			set 
			{
				lclShowGauge = value;

				if(NotateId != System.IntPtr.Zero)
				{
					int iErr;
					iErr = WorkerImports.WrkrSetObjectAttributeBool(NotateId, LayerId, ElementId, WorkerDefines.WRKR_DATA_USER_ROUTINE_ATTR_SHOWGAUGE, value);
					if(iErr != 0)
					{
						ErrorHandler.HandleNotateError(iErr);
					}
				}
			}
		}

		/// <summary>
		/// The font used to display the ruler information
		/// </summary>
		public Font TextFont
		{
			get 
			{
				if(NotateId != System.IntPtr.Zero)
				{
					int iErr = 0;
					IntPtr lclHfont;
					iErr = WorkerImports.WrkrPrgGetItemFont(NotateId, LayerId, ElementId, out lclHfont);
					if(iErr != 0)
					{
						ErrorHandler.HandleNotateError(iErr);
					}
					// The current font is disposed only if this class owns it. A caller's font is
					// left alone, because the caller may still be using it.
					if(lclIsLogFontNotateCreated)
					{
						lclLogFont.Dispose();
					}
					// A new Font is built from the native handle and is owned from then on. The
					// handle is deleted after the Font is made, so the Font must not rely on it.
					lclLogFont = HelperNX.FontFromHfont(lclHfont);
					lclIsLogFontNotateCreated = true;
					WorkerImports.DeleteObject(lclHfont);
				}
				return lclLogFont;
			}

			set 
			{
				// Null is rejected before any state changes, so the previous font stays in place.
				if(value == null)
				{
					throw new ArgumentNullException("value", "TextFont");
				}
				// The caller's font is kept by reference and marked as not owned. Neither a later
				// get nor Dispose will dispose it.
				lclLogFont = value;
				lclIsLogFontNotateCreated = false;

				if(NotateId != System.IntPtr.Zero)
				{
					int iErr;
					// A temporary GDI handle is made for this one call and deleted straight after,
					// whether or not the call failed.
					IntPtr hFont = lclLogFont.ToHfont();
					iErr = WorkerImports.WrkrPrgSetItemFont(NotateId, LayerId, ElementId, hFont);
					WorkerImports.DeleteObject(hFont);
					if(iErr != 0)
					{
						ErrorHandler.HandleNotateError(iErr);
					}
				}
			}
		}

		/// <summary>
		/// The color that the ruler is drawn with
		/// </summary>
		public System.Drawing.Color PenColor
		{
			get 
			{
				if(NotateId != System.IntPtr.Zero)
				{
					long Color;
					int iErr;
					iErr = WorkerImports.WrkrGetObjectAttributeLong(NotateId, LayerId, ElementId, WorkerDefines.WRKR_DATA_USER_ROUTINE_ATTR_COLOR, out Color);
					// As in the other color getters, the native COLORREF is converted into the
					// cache before the error check.
					lclPenColor = ColorTranslator.FromOle((int)Color);
					if(iErr != 0)
					{
						ErrorHandler.HandleNotateError(iErr);
					}
				}
				return lclPenColor; 
			}
			set 
			{
				lclPenColor = value;

				if(NotateId != System.IntPtr.Zero)
				{
					int iErr;
					// The color is sent as the Win32 int from ToWin32, which drops alpha.
					iErr = WorkerImports.WrkrSetObjectAttributeLong(NotateId, LayerId, ElementId, WorkerDefines.WRKR_DATA_USER_ROUTINE_ATTR_COLOR, ColorTranslator.ToWin32(lclPenColor));
					if(iErr != 0)
					{
						ErrorHandler.HandleNotateError(iErr);
					}
				}
			}
		}

		/// <summary>
		/// Specifies the color of the text of the ruler
		/// </summary>
		public System.Drawing.Color TextColor
		{
			get 
			{
				if(NotateId != System.IntPtr.Zero)
				{
					long Color;
					int iErr;
					iErr = WorkerImports.WrkrGetObjectAttributeLong(NotateId, LayerId, ElementId, WorkerDefines.WRKR_DATA_USER_ROUTINE_ATTR_TEXTCOLOR, out Color);
					lclTextColor = ColorTranslator.FromOle((int)Color);
					if(iErr != 0)
					{
						ErrorHandler.HandleNotateError(iErr);
					}
				}
				return lclTextColor; 
			}
			set 
			{
				lclTextColor = value;

				if(NotateId != System.IntPtr.Zero)
				{
					int iErr;
					iErr = WorkerImports.WrkrSetObjectAttributeLong(NotateId, LayerId, ElementId, WorkerDefines.WRKR_DATA_USER_ROUTINE_ATTR_TEXTCOLOR, ColorTranslator.ToWin32(lclTextColor));
					if(iErr != 0)
					{
						ErrorHandler.HandleNotateError(iErr);
					}
				}
			}
		}

		/// <summary>
		/// The color of the background of the text of the ruler
		/// </summary>
		public System.Drawing.Color BackColor
		{
			get 
			{
				if(NotateId != System.IntPtr.Zero)
				{
					long Color;
					int iErr;
					iErr = WorkerImports.WrkrGetObjectAttributeLong(NotateId, LayerId, ElementId, WorkerDefines.WRKR_DATA_USER_ROUTINE_ATTR_FILLCOLOR, out Color);
					lclBackColor = ColorTranslator.FromOle((int)Color);
					if(iErr != 0)
					{
						ErrorHandler.HandleNotateError(iErr);
					}
				}
				return lclBackColor; 
			}
			set 
			{
				lclBackColor = value;

				if(NotateId != System.IntPtr.Zero)
				{
					int iErr;
					iErr = WorkerImports.WrkrSetObjectAttributeLong(NotateId, LayerId, ElementId, WorkerDefines.WRKR_DATA_USER_ROUTINE_ATTR_FILLCOLOR, ColorTranslator.ToWin32(lclBackColor));
					if(iErr != 0)
					{
						ErrorHandler.HandleNotateError(iErr);
					}
				}
			}
		}
		
		/// <summary>
		/// The background style of the ruler
		/// </summary>
		public BackStyle BackStyle
		{
			get 
			{
				// The cached style is the starting value, so a detached read returns it unchanged.
				// It is written back to the cache on both paths.
				long lclValue = (int)lclBackStyle;
				if(NotateId != System.IntPtr.Zero)
				{
					lclValue = (int)lclBackStyle;
					int iErr;
					iErr = WorkerImports.WrkrGetObjectAttributeLong(NotateId, LayerId, ElementId, WorkerDefines.WRKR_DATA_USER_ROUTINE_ATTR_BACKSTYLE, out lclValue);
					if(iErr != 0)
					{
						ErrorHandler.HandleNotateError(iErr);
					}
				}
				// The cast does not check the value, so an unknown native number is kept as an
				// undefined BackStyle.
				lclBackStyle = (BackStyle)(int)lclValue;
				return lclBackStyle;
			}
			set 
			{
				lclBackStyle = value;

				if(NotateId != System.IntPtr.Zero)
				{
					int iErr;
					iErr = WorkerImports.WrkrSetObjectAttributeLong(NotateId, LayerId, ElementId, WorkerDefines.WRKR_DATA_USER_ROUTINE_ATTR_BACKSTYLE, (int)value);
					if(iErr != 0)
					{
						ErrorHandler.HandleNotateError(iErr);
					}
				}
			}
		}

		/// <summary>
		/// Specifies the style of the point drawn at the beginning of the ruler
		/// </summary>
		public EndPointStyle BeginPointStyle
		{
			get 
			{
				long lclValue = (int)lclBeginPointStyle;
				if(NotateId != System.IntPtr.Zero)
				{
					lclValue = (int)lclPenFillStyle;
					int iErr;
					iErr = WorkerImports.WrkrGetObjectAttributeLong(NotateId, LayerId, ElementId, WorkerDefines.WRKR_DATA_USER_ROUTINE_ATTR_POINTSTYLEBEGIN, out lclValue);
					if(iErr != 0)
					{
						ErrorHandler.HandleNotateError(iErr);
					}
					// The cache is updated only on the attached path, from the value read back.
					lclBeginPointStyle = (EndPointStyle)(int)lclValue;
				}

				return lclBeginPointStyle;
			}

			set 
			{
				lclBeginPointStyle = value;

				if(NotateId != System.IntPtr.Zero)
				{
					int iErr;
					iErr = WorkerImports.WrkrSetObjectAttributeLong(NotateId, LayerId, ElementId, WorkerDefines.WRKR_DATA_USER_ROUTINE_ATTR_POINTSTYLEBEGIN, (int)value);
					if(iErr != 0)
					{
						ErrorHandler.HandleNotateError(iErr);
					}
				}
			}
		}

		/// <summary>
		/// Specifies the style of the point drawn at the end of the ruler
		/// </summary>
		public EndPointStyle EndPointStyle
		{
			get 
			{
				long lclValue = (int)lclEndPointStyle;

				if(NotateId != System.IntPtr.Zero)
				{
					lclValue = (int)lclPenFillStyle;
					int iErr;
					iErr = WorkerImports.WrkrGetObjectAttributeLong(NotateId, LayerId, ElementId, WorkerDefines.WRKR_DATA_USER_ROUTINE_ATTR_POINTSTYLEEND, out lclValue);
					if(iErr != 0)
					{
						ErrorHandler.HandleNotateError(iErr);
					}
					lclEndPointStyle = (EndPointStyle)(int)lclValue;
				}

				return lclEndPointStyle;
			}

			set 
			{
				lclEndPointStyle = value;

				if(NotateId != System.IntPtr.Zero)
				{
					int iErr;
					iErr = WorkerImports.WrkrSetObjectAttributeLong(NotateId, LayerId, ElementId, WorkerDefines.WRKR_DATA_USER_ROUTINE_ATTR_POINTSTYLEEND, (int)value);
					if(iErr != 0)
					{
						ErrorHandler.HandleNotateError(iErr);
					}
				}
			}
		}

		/// <summary>
		/// Returns the points that the element is made up of
		/// </summary>
		public Point[] GetPoints()
		{
			if(NotateId != System.IntPtr.Zero)
			{
				Point[] lclPts;
				Point currentPoint=new Point(0);
				long lngCount;
				// The native point count decides the size of the returned array.
				int iErr = WorkerImports.WrkrGetObjectAttributeLong(NotateId, LayerId, ElementId, WorkerDefines.WRKR_DATA_USER_ROUTINE_ATTR_POINTCOUNT, out lngCount);
				if(iErr != 0)
				{
					ErrorHandler.HandleNotateError(iErr);
				}
				// The array is sized from a long, so a count of 0 gives an empty array. A negative
				// count throws OverflowException.
				lclPts = new Point[lngCount];
	
				int i;
				for(i=0; i < lngCount; i++) 
				{
					int X, Y;
					// Points are read by index from 0 to count minus 1, which matches the append
					// order used in SetSpecificElement.
					iErr = WorkerImports.WrkrPrgGetItemPoint(NotateId, LayerId, ElementId, i, out X, out Y);
					if(iErr != 0)
					{
						ErrorHandler.HandleNotateError(iErr);
					}
					currentPoint.X = X;
					currentPoint.Y = Y;

					// Point is a value type, so each slot gets its own copy even though
					// currentPoint is reused in every iteration.
					lclPts.SetValue(currentPoint, i);
				}
				// The cache is replaced with the new array. The method then returns lclPoints
				// itself, not a copy, so changes the caller makes affect what SetSpecificElement
				// would later add.
				lclPoints = lclPts;
			}

			return lclPoints;
		}

		/// <summary>
		/// Sets the points that define the ruler
		/// </summary>
		public void SetPoints(Point[] points)
		{
			// The caller's array is stored by reference. If it is null, the loop below throws
			// NullReferenceException when attached, and SetSpecificElement would throw later when
			// detached.
			lclPoints = points;

			if(NotateId != System.IntPtr.Zero)
			{
                        
				int iErr;
				int i;
				// Points are written by index with SetItemPoint, unlike SetSpecificElement, which
				// appends with AddPoint.
				for(i=0; i < lclPoints.Length; i++) 
				{
					iErr = WorkerImports.WrkrPrgSetItemPoint(NotateId, LayerId, ElementId, i, lclPoints[i].X, lclPoints[i].Y);
					if(iErr != 0)
					{
						ErrorHandler.HandleNotateError(iErr);
					}
				}
			}
		}

		/// <summary>
		/// Specifies the pen style to use when drawing
		/// </summary>
		public PenStyle PenStyle
		{
			get 
			{
				long lclValue = (int)lclPenStyle;

				if(NotateId != System.IntPtr.Zero)
				{
					lclValue = (int)lclPenStyle;
					int iErr;
					iErr = WorkerImports.WrkrGetObjectAttributeLong(NotateId, LayerId, ElementId, WorkerDefines.WRKR_DATA_USER_ROUTINE_ATTR_PENSTYLE, out lclValue);
					if(iErr != 0)
					{
						ErrorHandler.HandleNotateError(iErr);
					}
					lclPenStyle = (PenStyle)(int)lclValue;
				}

				return lclPenStyle;
			}

			set 
			{
				lclPenStyle = value;

				if(NotateId != System.IntPtr.Zero)
				{
					int iErr;
					iErr = WorkerImports.WrkrSetObjectAttributeLong(NotateId, LayerId, ElementId, WorkerDefines.WRKR_DATA_USER_ROUTINE_ATTR_PENSTYLE, (int)value);
					if(iErr != 0)
					{
						ErrorHandler.HandleNotateError(iErr);
					}
				}
			}
		}

		/// <summary>
		/// Specifies the pen fill style to use when drawing
		/// </summary>
		public PenFillStyle PenFillStyle
		{
			get 
			{
				long lclValue = (int)lclPenFillStyle;

				if(NotateId != System.IntPtr.Zero)
				{
					lclValue = (int)lclPenFillStyle;
					int iErr;
					iErr = WorkerImports.WrkrGetObjectAttributeLong(NotateId, LayerId, ElementId, WorkerDefines.WRKR_DATA_USER_ROUTINE_ATTR_PENFILLSTYLE, out lclValue);
					if(iErr != 0)
					{
						ErrorHandler.HandleNotateError(iErr);
					}
					lclPenFillStyle = (PenFillStyle)(int)lclValue;
				}

				return lclPenFillStyle;
			}

			set 
			{
				lclPenFillStyle = value;

				if(NotateId != System.IntPtr.Zero)
				{
					int iErr;
					iErr = WorkerImports.WrkrSetObjectAttributeLong(NotateId, LayerId, ElementId, WorkerDefines.WRKR_DATA_USER_ROUTINE_ATTR_PENFILLSTYLE, (int)value);
					if(iErr != 0)
					{
						ErrorHandler.HandleNotateError(iErr);
					}
				}
			}
		}

		/// <summary>
		///  Specifies the measurement unit to use when drawing a ruler
		/// </summary>
		public MeasurementUnit MeasurementUnit
		{
			get 
			{
				long lclValue = (int)lclMeasurementUnit;
				if(NotateId != System.IntPtr.Zero)
				{
					lclValue = (int)lclMeasurementUnit;
					int iErr;
					iErr = WorkerImports.WrkrGetObjectAttributeLong(NotateId, LayerId, ElementId, WorkerDefines.WRKR_DATA_USER_ROUTINE_ATTR_MEASUREMENTUNITS, out lclValue);
					if(iErr != 0)
					{
						ErrorHandler.HandleNotateError(iErr);
					}
					lclMeasurementUnit = (MeasurementUnit)(int)lclValue;
				}

				return lclMeasurementUnit;
			}

			set 
			{
				lclMeasurementUnit = value;

				if(NotateId != System.IntPtr.Zero)
				{
					int iErr;
					iErr = WorkerImports.WrkrSetObjectAttributeLong(NotateId, LayerId, ElementId, WorkerDefines.WRKR_DATA_USER_ROUTINE_ATTR_MEASUREMENTUNITS, (int)value);
					if(iErr != 0)
					{
						ErrorHandler.HandleNotateError(iErr);
					}
				}
			}
		}

		/// <summary>
		/// The length of the rule
		/// </summary>
		public float RulerLength
		{
			get 
			{
				// The length is produced natively. Before attachment, the getter returns the last
				// value read, which starts at 0, and there is no setter.
				if(NotateId != System.IntPtr.Zero)
				{
					int iErr;
					iErr = WorkerImports.WrkrPrgGetRulerLength(NotateId, LayerId, ElementId, out lclRulerLength);
					if(iErr != 0)
					{
						ErrorHandler.HandleNotateError(iErr);
					}
				}
				return lclRulerLength;
			}
		}

		/// <summary>
		/// Dispose of any resources used
		/// </summary>
		protected virtual void Dispose(bool disposing)
		{
			// Only a font this class created is disposed. Nothing is released when disposing is
			// false.
			if (disposing && lclIsLogFontNotateCreated)
			{
				lclLogFont.Dispose();
			}
		}

		/// <summary>
		/// Dispose of any resources used
		/// </summary>
		public void Dispose()
		{
			// Disposes the owned font, then tells the garbage collector not to finalize this
			// instance.
			Dispose(true);
			GC.SuppressFinalize(this);
		}
	}
}
