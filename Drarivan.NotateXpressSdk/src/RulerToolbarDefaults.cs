using System;
using System.Drawing;

namespace Drarivan.NotateXpressSdk
{
	/// <summary>
	/// Defaults associated with the RulerToolbar.
	/// </summary>
	/// <remarks>
	/// Instead of accessing this class directly, use the named property
	/// on a toolbar instance.  For example,
	///
	/// m_NotateXpress.RulerToolbar.Defaults.PenWidth
	///
	/// </remarks>
	public class RulerToolbarDefaults: BaseToolbarDefaults
	{
		private const int RulerToolId = 4107;
		private const int Success = 0;
		private const int NotConnected = 3100;

		private const int PenColorAttribute = 1;
		private const int TextColorAttribute = 2;
		private const int BackColorAttribute = 3;
		private const int PenWidthAttribute = 5;
		private const int StartStyleAttribute = 13;
		private const int EndStyleAttribute = 14;
		private const int BackStyleAttribute = 16;
		private const int PenStyleAttribute = 26;
		private const int PenFillStyleAttribute = 27;
		private const int UnitsAbbreviationAttribute = 2112;
		private const int MeasurementUnitAttribute = 2113;
		private const int ShowLengthAttribute = 2114;
		private const int GaugeSpaceAttribute = 2115;
		private const int PrecisionAttribute = 2116;
		private const int GaugeEnabledAttribute = 2117;

		/// <summary>
		/// Creates an instance of the RulerToolbarDefaults class
		/// </summary>
		/// <remarks>
		/// This constructor is not supposed to be used directly by users of NotateXpress.
		/// </remarks>
		public RulerToolbarDefaults(): base() {}

		/// <summary>
		/// Gets or sets the pen width.
		/// </summary>
		/// <value>
		///	A 32-bit integer containing the pen width.
		/// </value>
		/// <remarks>
		/// If <see cref="AnnotationToolbar.Defaults"/> are specified at runtime,
		/// then this applies to all objects drawn from now on by the Tool.  If
		/// <see cref="AnnotationObject.PenWidth"/>, this applies to the object
		/// at design-time.
		///
		/// The pen width is an integer measured in hundredths of a MM.	Hence,
		/// a value of 33 refers to a pen width equivalent to 0.33 mm.
		///
		/// Access to this property will fail if the toolbar is not created.
		/// <seealso cref="ShowLength"/>
		/// <seealso cref="ShowAbbreviation"/>
		/// </remarks>
		public int PenWidth
		{
			get
			{
				long lclPenWidth = 0;
				int nResult;
				if (Connected)
				{
					if (LayerBased)
					{
						nResult = WorkerImports.WrkrGetToolAttributeLong(this.NotateId, this.LayerId,
							RulerToolId, PenWidthAttribute, out lclPenWidth);
					}
					else
					{
						nResult = WorkerImports.WrkrGetToolDefaultAttribute(this.NotateId,
							RulerToolId, PenWidthAttribute, out lclPenWidth);
					}
					if (nResult != Success)
					{
						ErrorHandler.HandleNotateError(nResult);
					}
					return (int)lclPenWidth;
				}
				else
				{
					ErrorHandler.HandleNotateError(NotConnected);
					return 0;
				}
			}	// get_PenWidth()
			set
			{
				if (Connected)
				{
					int nResult;
					if (LayerBased)
					{
						nResult = WorkerImports.WrkrSetToolAttributeLong(this.NotateId, this.LayerId,
							RulerToolId, PenWidthAttribute, (ulong)value);
					}
					else
					{
						nResult = WorkerImports.WrkrSetToolDefaultAttribute(this.NotateId,
							RulerToolId, PenWidthAttribute, (ulong)value);
					}
					if (nResult != Success)
					{
						ErrorHandler.HandleNotateError(nResult);
					}
				}
				else
				{
					ErrorHandler.HandleNotateError(NotConnected);
				}
			}	// set_PenWidth()
		}

		/// <summary>
		/// Gets or sets a System.Drawing.Font to use when drawing text.
		/// </summary>
		/// <value>
		///	A System.Drawing.Font instance used for drawing text.
		/// </value>
		/// <remarks>
		/// If <see cref="ToolbarDefaults"/> are specified at runtime,
		/// then this applies to all objects drawn from now on by the Tool.  If
		/// <see cref="AnnotationObject.Font"/> is specified, then this applies only to
		/// the object at design-time.
		///
		/// This property will fail if the toolbar is not created.
		/// </remarks>
		public Font TextFont
		{
			get
			{
				Int32 nResult = Success;
				IntPtr hFont;
				Font lclFont = new Font("Courier New", 12.0F);
				if (Connected)
				{
					if (LayerBased)
					{
						nResult = WorkerImports.WrkrGetLayerFont(this.NotateId, this.LayerId,
							RulerToolId, out hFont);
					}
					else
					{
						nResult = WorkerImports.WrkrGetDefaultRulerFont(this.NotateId, out hFont);
					}
					if (nResult != Success)
					{
						ErrorHandler.HandleNotateError(nResult);
					}
					lclFont.Dispose();
					lclFont = HelperNX.FontFromHfont(hFont);
					WorkerImports.DeleteObject(hFont);
					return lclFont;
				}
				else
				{
					ErrorHandler.HandleNotateError(NotConnected);
					return lclFont;
				}
			}	// get_TextFont()
			set
			{
				if (value == null)
				{
					throw new ArgumentNullException("value", "TextFont");
				}
				if (Connected)
				{
					int nResult;
					if (LayerBased)
					{
						IntPtr hFont = value.ToHfont();
						nResult = WorkerImports.WrkrSetLayerFont(this.NotateId, this.LayerId, RulerToolId, hFont);
						WorkerImports.DeleteObject(hFont);
					}
					else
					{
						IntPtr hFont = value.ToHfont();
						nResult = WorkerImports.WrkrSetDefaultRulerFont(this.NotateId, hFont);
						WorkerImports.DeleteObject(hFont);
					}
					if (nResult != Success)
					{
						ErrorHandler.HandleNotateError(nResult);
					}
				}
				else
				{
					ErrorHandler.HandleNotateError(NotConnected);
				}
			}	// set_TextFont()
		}

		/// <summary>
		/// Gets or sets a System.Drawing.Color instance describing the pen color.
		/// </summary>
		/// <value>
		///	A System.Drawing.Color instance which describes the pen color.
		/// </value>
		/// <remarks>
		/// If <see cref="ToolbarDefaults"/> are specified at runtime,
		/// then this applies to all objects drawn from now on by the Tool.  If
		/// <see cref="AnnotationObject.PenColor"/> is specified, then this applies only to
		/// the object at design-time.
		///
		/// This property will fail if the toolbar is not created.
		/// </remarks>
		public Color PenColor
		{
			get
			{
				Color lclColor = new Color();
				long nOleColor = 0;
				lclColor = Color.Black;
				if (Connected)
				{
					int nResult;
					if (LayerBased)
					{
						nResult = WorkerImports.WrkrGetToolAttributeLong(this.NotateId, this.LayerId,
							RulerToolId, PenColorAttribute, out nOleColor);
					}
					else
					{
						nResult = WorkerImports.WrkrGetToolDefaultAttribute(this.NotateId,
							RulerToolId, PenColorAttribute, out nOleColor);
					}
					lclColor = ColorTranslator.FromOle((int)nOleColor);
					if (nResult != Success)
					{
						ErrorHandler.HandleNotateError(nResult);
					}
					return lclColor;
				}
				else
				{
					ErrorHandler.HandleNotateError(NotConnected);
					return lclColor;
				}
			}	// get_PenColor()
			set
			{
				if (Connected)
				{
					int nResult;
					if (LayerBased)
					{
						nResult = WorkerImports.WrkrSetToolAttributeLong(this.NotateId, this.LayerId, RulerToolId,
							PenColorAttribute, (ulong) ColorTranslator.ToWin32(value));
					}
					else
					{
						nResult = WorkerImports.WrkrSetToolDefaultAttribute(this.NotateId, RulerToolId,
							PenColorAttribute, (ulong) ColorTranslator.ToWin32(value));
					}
					if (nResult != Success)
					{
						ErrorHandler.HandleNotateError(nResult);
					}
				}
				else
				{
					ErrorHandler.HandleNotateError(NotConnected);
				}
			}	// set_PenColor()
		}

		/// <summary>
		/// Gets or sets a System.Drawing.Color instance describing the text color.
		/// </summary>
		/// <value>
		///	A System.Drawing.Color instance which describes the text color.
		/// </value>
		/// <remarks>
		/// If <see cref="ToolbarDefaults"/> are specified at runtime,
		/// then this applies to all objects drawn from now on by the Tool.  If
		/// <see cref="AnnotationObject.TextColor"/> is specified, then this applies only to
		/// the object at design-time.
		///
		/// This property will fail if the toolbar is not created.
		/// </remarks>
		public Color TextColor
		{
			get
			{
				Color lclColor = new Color();
				long nOleColor = 0;
				lclColor = Color.Black;
				if (Connected)
				{
					int nResult;
					if (LayerBased)
					{
						nResult = WorkerImports.WrkrGetToolAttributeLong(this.NotateId, this.LayerId,
							RulerToolId, TextColorAttribute, out nOleColor);
					}
					else
					{
						nResult = WorkerImports.WrkrGetToolDefaultAttribute(this.NotateId,
							RulerToolId, TextColorAttribute, out nOleColor);
					}
					lclColor = ColorTranslator.FromOle((int)nOleColor);
					if (nResult != Success)
					{
						ErrorHandler.HandleNotateError(nResult);
					}
					return lclColor;
				}
				else
				{
					ErrorHandler.HandleNotateError(NotConnected);
					return lclColor;
				}
			}	// get_TextColor()
			set
			{
				if (Connected)
				{
					int nResult;
					if (LayerBased)
					{
						nResult = WorkerImports.WrkrSetToolAttributeLong(this.NotateId, this.LayerId, RulerToolId,
							TextColorAttribute, (ulong) ColorTranslator.ToWin32(value));
					}
					else
					{
						nResult = WorkerImports.WrkrSetToolDefaultAttribute(this.NotateId, RulerToolId,
							TextColorAttribute, (ulong) ColorTranslator.ToWin32(value));
					}
					if (nResult != Success)
					{
						ErrorHandler.HandleNotateError(nResult);
					}
				}
				else
				{
					ErrorHandler.HandleNotateError(NotConnected);
				}
			}	// set_TextColor()
		}

		/// <summary>
		/// Gets or sets a System.Drawing.Color instance describing the background color.
		/// </summary>
		/// <value>
		///	A System.Drawing.Color instance which describes the background color.
		/// </value>
		/// <remarks>
		/// If <see cref="ToolbarDefaults"/> are specified at runtime,
		/// then this applies to all objects drawn from now on by the Tool.  If
		/// <see cref="AnnotationObject.BackColor"/> is specified, then this applies only to
		/// the object at design-time.
		///
		/// This property will fail if the toolbar is not created.
		/// </remarks>
		public Color BackColor
		{
			get
			{
				Color lclColor = new Color();
				long nOleColor = 0;
				lclColor = Color.Black;
				if (Connected)
				{
					int nResult;
					if (LayerBased)
					{
						nResult = WorkerImports.WrkrGetToolAttributeLong(this.NotateId, this.LayerId,
							RulerToolId, BackColorAttribute, out nOleColor);
					}
					else
					{
						nResult = WorkerImports.WrkrGetToolDefaultAttribute(this.NotateId,
							RulerToolId, BackColorAttribute, out nOleColor);
					}
					lclColor = ColorTranslator.FromOle((int)nOleColor);
					if (nResult != Success)
					{
						ErrorHandler.HandleNotateError(nResult);
					}
					return lclColor;
				}
				else
				{
					ErrorHandler.HandleNotateError(NotConnected);
					return lclColor;
				}
			}	// get_BackColor()
			set
			{
				if (Connected)
				{
					int nResult;
					if (LayerBased)
					{
						nResult = WorkerImports.WrkrSetToolAttributeLong(this.NotateId, this.LayerId,
							RulerToolId, BackColorAttribute, (ulong) ColorTranslator.ToWin32(value));
					}
					else
					{
						nResult = WorkerImports.WrkrSetToolDefaultAttribute(this.NotateId, RulerToolId,
							BackColorAttribute, (ulong) ColorTranslator.ToWin32(value));
					}
					if (nResult != Success)
					{
						ErrorHandler.HandleNotateError(nResult);
					}
				}
				else
				{
					ErrorHandler.HandleNotateError(NotConnected);
				}
			}	// set_BackColor()
		}

		/// <summary>
		/// Gets or sets a value describing whether to fill the object with the background color.
		/// </summary>
		/// <value>
		///	A Drarivan.NotateXpressSdk.BackStyle enumeration value which describes the BackStyle for the object.
		/// </value>
		/// <remarks>
		/// If <see cref="ToolbarDefaults"/> are specified at runtime,
		/// then this applies to all objects drawn from now on by the Tool.  If
		/// <see cref="AnnotationObject.BackStyle"/> is specified, then this applies only to
		/// the object at design-time.
		///
		/// This property will fail if the toolbar is not created.
		/// </remarks>
		public BackStyle BackStyle
		{
			get
			{
				BackStyle eBackStyle;
				long nBackStyle = 0;
				if (Connected)
				{
					int nResult;
					if (LayerBased)
					{
						nResult = WorkerImports.WrkrGetToolAttributeLong(this.NotateId, this.LayerId,
							RulerToolId, BackStyleAttribute, out nBackStyle);
					}
					else
					{
						nResult = WorkerImports.WrkrGetToolDefaultAttribute(this.NotateId,
							RulerToolId, BackStyleAttribute, out nBackStyle);
					}
					if (nResult != Success)
					{
						ErrorHandler.HandleNotateError(nResult);
					}
					eBackStyle = (BackStyle)nBackStyle;
					return eBackStyle;
				}
				else
				{
					ErrorHandler.HandleNotateError(NotConnected);
					return (BackStyle)0;
				}
			}	// get_BackStyle()
			set
			{
				if (Connected)
				{
					int nResult;
					if (LayerBased)
					{
						nResult = WorkerImports.WrkrSetToolAttributeLong(this.NotateId,
							this.LayerId, RulerToolId, BackStyleAttribute,
							(ulong)value);
					}
					else
					{
						nResult = WorkerImports.WrkrSetToolDefaultAttribute(this.NotateId,
							RulerToolId, BackStyleAttribute,
							(ulong)value);
					}
					if (nResult != Success)
					{
						ErrorHandler.HandleNotateError(nResult);
					}
				}
				else
				{
					ErrorHandler.HandleNotateError(NotConnected);
				}
			}	// set_BackStyle()
		}

		/// <summary>
		/// Gets or sets a value describing the pen style.
		/// </summary>
		/// <value>
		///	A Drarivan.NotateXpressSdk.PenStyle enumeration value which describes the pen style.
		/// </value>
		/// <remarks>
		/// If <see cref="ToolbarDefaults"/> are specified at runtime,
		/// then this applies to all objects drawn from now on by the Tool.  If
		/// <see cref="AnnotationObject.PenStyle"/> is specified, then this applies only to
		/// the object at design-time.
		///
		/// This property will fail if the toolbar is not created.
		/// </remarks>
		public PenStyle PenStyle
		{
			get
			{
				PenStyle eStyle;
				long nStyle = 0;
				if (Connected)
				{
					int nResult;
					if (LayerBased)
					{
						nResult = WorkerImports.WrkrGetToolAttributeLong(this.NotateId, this.LayerId,
							RulerToolId, PenStyleAttribute, out nStyle);
					}
					else
					{
						nResult = WorkerImports.WrkrGetToolDefaultAttribute(this.NotateId,
							RulerToolId, PenStyleAttribute, out nStyle);
					}
					if (nResult != Success)
					{
						ErrorHandler.HandleNotateError(nResult);
					}
					eStyle = (PenStyle)nStyle;
					return eStyle;
				}
				else
				{
					ErrorHandler.HandleNotateError(NotConnected);
					return (PenStyle)0;
				}
			}	// get_PenStyle()
			set
			{
				if (Connected)
				{
					int nResult;
					if (LayerBased)
					{
						nResult = WorkerImports.WrkrSetToolAttributeLong(this.NotateId, this.LayerId,
							RulerToolId, PenStyleAttribute, (ulong)value);
					}
					else
					{
						nResult = WorkerImports.WrkrSetToolDefaultAttribute(this.NotateId,
							RulerToolId, PenStyleAttribute, (ulong)value);
					}
					if (nResult != Success)
					{
						ErrorHandler.HandleNotateError(nResult);
					}
				}
				else
				{
					ErrorHandler.HandleNotateError(NotConnected);
				}
			}	// set_PenStyle()
		}

		/// <summary>
		/// Gets or set the value describing the Pen fill Style.
		/// </summary>
		/// <value>
		///	A Drarivan.NotateXpressSdk.PenFillStyle enumeration value which describes the fill style.
		/// </value>
		/// <remarks>
		/// If <see cref="ToolbarDefaults"/> are specified at runtime,
		/// then this applies to all objects drawn from now on by the Tool.  If
		/// <see cref="AnnotationObject.PenFillStyle"/> is specified, then this applies only to
		/// the object at design-time.
		///
		/// This property will fail if the toolbar is not created.
		/// </remarks>
		public PenFillStyle PenFillStyle
		{
			get
			{
				PenFillStyle ePenFillStyle;
				long nPenFillStyle = 0;
				if (Connected)
				{
					int nResult;
					if (LayerBased)
					{
						nResult = WorkerImports.WrkrGetToolAttributeLong(this.NotateId, this.LayerId, RulerToolId,
							PenFillStyleAttribute, out nPenFillStyle);
					}
					else
					{
						nResult = WorkerImports.WrkrGetToolDefaultAttribute(this.NotateId, RulerToolId,
							PenFillStyleAttribute, out nPenFillStyle);
					}
					if (nResult != Success)
					{
						ErrorHandler.HandleNotateError(nResult);
					}
					ePenFillStyle = (PenFillStyle)nPenFillStyle;
					return ePenFillStyle;
				}
				else
				{
					ErrorHandler.HandleNotateError(NotConnected);
					return (PenFillStyle)0;
				}
			}	// get_PenFillStyle()
			set
			{
				if (Connected)
				{
					int nResult;
					if (LayerBased)
					{
						nResult = WorkerImports.WrkrSetToolAttributeLong(this.NotateId, this.LayerId, RulerToolId,
							PenFillStyleAttribute, (ulong)value);
					}
					else
					{
						nResult = WorkerImports.WrkrSetToolDefaultAttribute(this.NotateId, RulerToolId,
							PenFillStyleAttribute, (ulong)value);
					}
					if (nResult != Success)
					{
						ErrorHandler.HandleNotateError(nResult);
					}
				}
				else
				{
					ErrorHandler.HandleNotateError(NotConnected);
				}
			}	// set_PenFillStyle()
		}

		/// <summary>
		/// Gets or sets a value describing the start point decoration.
		/// </summary>
		/// <value>
		/// A Drarivan.NotateXpressSdk.EndPointStyle enumeration value describing the start point decoration.
		/// </value>
		/// <remarks>
		/// If <see cref="ToolbarDefaults"/> are specified at runtime,
		/// then this applies to all objects drawn from now on by the Tool.  If
		/// <see cref="AnnotationObject.BeginPointStyle"/> is specified, then this applies only to
		/// the object at design-time.
		///
		/// This property will fail if the toolbar is not created.
		/// </remarks>
		public EndPointStyle BeginPointStyle
		{
			get
			{
				EndPointStyle eStartStyle;
				long nStartStyle = 0;
				if (Connected)
				{
					int nResult;
					if (LayerBased)
					{
						nResult = WorkerImports.WrkrGetToolAttributeLong(this.NotateId, this.LayerId,
							RulerToolId, StartStyleAttribute, out nStartStyle);
					}
					else
					{
						nResult = WorkerImports.WrkrGetToolDefaultAttribute(this.NotateId,
							RulerToolId, StartStyleAttribute, out nStartStyle);
					}
					if (nResult != Success)
					{
						ErrorHandler.HandleNotateError(nResult);
					}
					eStartStyle = (EndPointStyle)nStartStyle;
					return eStartStyle;
				}
				else
				{
					ErrorHandler.HandleNotateError(NotConnected);
					return EndPointStyle.Plain;
				}
			}	// get_BeginPointStyle()
			set
			{
				if (Connected)
				{
					int nResult;
					if (LayerBased)
					{
						nResult = WorkerImports.WrkrSetToolAttributeLong(this.NotateId, this.LayerId,
							RulerToolId, StartStyleAttribute, (ulong)value);
					}
					else
					{
						nResult = WorkerImports.WrkrSetToolDefaultAttribute(this.NotateId,
							RulerToolId, StartStyleAttribute, (ulong)value);
					}
					if (nResult != Success)
					{
						ErrorHandler.HandleNotateError(nResult);
					}
				}
				else
				{
					ErrorHandler.HandleNotateError(NotConnected);
				}
			}	// set_BeginPointStyle
		}

		/// <summary>
		/// Gets or sets a value describing the end point decoration.
		/// </summary>
		/// <value>
		/// A Drarivan.NotateXpressSdk.EndPointStyle enumeration value describing the end point decoration.
		/// </value>
		/// <remarks>
		/// If <see cref="ToolbarDefaults"/> are specified at runtime,
		/// then this applies to all objects drawn from now on by the Tool.  If
		/// <see cref="AnnotationObject.EndPointStyle"/> is specified, then this applies only to
		/// the object at design-time.
		///
		/// This property will fail if the toolbar is not created.
		/// </remarks>
		public EndPointStyle EndPointStyle
		{
			get
			{
				EndPointStyle eEndStyle;
				long nEndStyle = 0;
				if (Connected)
				{
					int nResult;
					if (LayerBased)
					{
						nResult = WorkerImports.WrkrGetToolAttributeLong(this.NotateId, this.LayerId,
							RulerToolId, EndStyleAttribute, out nEndStyle);
					}
					else
					{
						nResult = WorkerImports.WrkrGetToolDefaultAttribute(this.NotateId,
							RulerToolId, EndStyleAttribute, out nEndStyle);
					}
					if (nResult != Success)
					{
						ErrorHandler.HandleNotateError(nResult);
					}
					eEndStyle = (EndPointStyle)nEndStyle;
					return eEndStyle;
				}
				else
				{
					ErrorHandler.HandleNotateError(NotConnected);
					return EndPointStyle.Plain;
				}
			}	// get_EndPointStyle()
			set
			{
				if (Connected)
				{
					int nResult;
					if (LayerBased)
					{
						nResult = WorkerImports.WrkrSetToolAttributeLong(this.NotateId, this.LayerId,
							RulerToolId, EndStyleAttribute, (ulong)value);
					}
					else
					{
						nResult = WorkerImports.WrkrSetToolDefaultAttribute(this.NotateId,
							RulerToolId, EndStyleAttribute, (ulong)value);
					}
					if (nResult != Success)
					{
						ErrorHandler.HandleNotateError(nResult);
					}
				}
				else
				{
					ErrorHandler.HandleNotateError(NotConnected);
				}
			}	// set_EndPointStyle()
		}

		/// <summary>
		/// Gets or sets the gauge length.
		/// </summary>
		/// <value>
		///	A 32-bit integer containing the gauge length.
		/// </value>
		/// <remarks>
		/// If <see cref="ToolbarDefaults"/> are specified at runtime,
		/// then this applies to all objects drawn from now on by the Tool.  If
		/// <see cref="AnnotationObject.GaugeLength"/> is specified, then this applies only to
		/// the object at design-time.
		///
		/// Access to this property will fail if the toolbar is not created.
		/// <seealso cref="ShowLength"/>, <seealso cref="Precision"/>
		/// <seealso cref="ShowAbbreviation"/>, <seealso cref="ShowAbbreviation"/>
		/// </remarks>
		public int GaugeLength
		{
			get
			{
				long nGaugeLength = 0;
				int nResult;
				if (Connected)
				{
					if (LayerBased)
					{
						nResult = WorkerImports.WrkrGetToolAttributeLong(this.NotateId, this.LayerId,
							RulerToolId, GaugeSpaceAttribute, out nGaugeLength);
					}
					else
					{
						nResult = WorkerImports.WrkrGetToolDefaultAttribute(this.NotateId,
							RulerToolId, GaugeSpaceAttribute, out nGaugeLength);
					}
					if (nResult != Success)
					{
						ErrorHandler.HandleNotateError(nResult);
					}
					return (int)nGaugeLength;
				}
				else
				{
					ErrorHandler.HandleNotateError(NotConnected);
					return 0;
				}
			}	// get_GaugeLength()
			set
			{
				if (Connected)
				{
					int nResult;
					if (LayerBased)
					{
						nResult = WorkerImports.WrkrSetToolAttributeLong(this.NotateId, this.LayerId,
							RulerToolId, GaugeSpaceAttribute, (ulong)value);
					}
					else
					{
						nResult = WorkerImports.WrkrSetToolDefaultAttribute(this.NotateId,
							RulerToolId, GaugeSpaceAttribute, (ulong)value);
					}
					if (nResult != Success)
					{
						ErrorHandler.HandleNotateError(nResult);
					}
				}
				else
				{
					ErrorHandler.HandleNotateError(NotConnected);
				}
			}	// set_GaugeLength()
		}

		/// <summary>
		/// Gets or sets the unit of measurement.
		/// </summary>
		/// <value>
		///	A MeasurementUnit enumeration value describing the unit of measurement.
		/// </value>
		/// <remarks>
		/// If <see cref="ToolbarDefaults"/> are specified at runtime,
		/// then this applies to all objects drawn from now on by the Tool.  If
		/// <see cref="MeasurementUnit"/> is specified, then this applies only to
		/// the object at design-time.
		///
		/// Access to this property will fail if the toolbar is not created.
		/// <seealso cref="ShowLength"/>, <seealso cref="Precision"/>
		/// <seealso cref="ShowAbbreviation"/>, <seealso cref="ShowAbbreviation"/>
		/// </remarks>
		public MeasurementUnit MeasurementUnit
		{
			get
			{
				MeasurementUnit eMeasurementUnit;
				long MeasurementSetting = 0;
				if (Connected)
				{
					int nResult;
					if (LayerBased)
					{
						nResult = WorkerImports.WrkrGetToolAttributeLong(this.NotateId, this.LayerId,
							RulerToolId, MeasurementUnitAttribute, out MeasurementSetting);
					}
					else
					{
						nResult = WorkerImports.WrkrGetToolDefaultAttribute(this.NotateId,
							RulerToolId, MeasurementUnitAttribute, out MeasurementSetting);
					}
					if (nResult != Success)
					{
						ErrorHandler.HandleNotateError(nResult);
					}
					eMeasurementUnit = (MeasurementUnit)MeasurementSetting;
					return eMeasurementUnit;
				}
				else
				{
					ErrorHandler.HandleNotateError(NotConnected);
					return (MeasurementUnit)0;
				}
			}	// get_MeasurementUnit()
			set
			{
				if (Connected)
				{
					int nResult;
					if (LayerBased)
					{
						nResult = WorkerImports.WrkrSetToolAttributeLong(this.NotateId, this.LayerId,
							RulerToolId, MeasurementUnitAttribute, (ulong)value);
					}
					else
					{
						nResult = WorkerImports.WrkrSetToolDefaultAttribute(this.NotateId,
							RulerToolId, MeasurementUnitAttribute, (ulong)value);
					}
					if (nResult != Success)
					{
						ErrorHandler.HandleNotateError(nResult);
					}
				}
				else
				{
					ErrorHandler.HandleNotateError(NotConnected);
				}
			}	// set_MeasurementUnit()
		}

		/// <summary>
		/// Gets or sets the precision (amount of fractional digits to show) in the length.
		/// </summary>
		/// <value>
		///	A 32-bit integer containing the precision.
		/// </value>
		/// <remarks>
		/// If <see cref="ToolbarDefaults"/> are specified at runtime,
		/// then this applies to all objects drawn from now on by the Tool.  If
		/// <see cref="Precision"/> is specified, then this applies only to
		/// the object at design-time.
		///
		/// This property will fail if the toolbar is not created.
		/// <seealso cref="ShowLength"/>, <seealso cref="GaugeLength"/>
		/// <seealso cref="ShowAbbreviation"/>, <seealso cref="ShowAbbreviation"/>
		/// </remarks>
		public int Precision
		{
			get
			{
				long nPrecision = 0;
				if (Connected)
				{
					int nResult;
					if (LayerBased)
					{
						nResult = WorkerImports.WrkrGetToolAttributeLong(this.NotateId, this.LayerId,
							RulerToolId, PrecisionAttribute, out nPrecision);
					}
					else
					{
						nResult = WorkerImports.WrkrGetToolDefaultAttribute(this.NotateId,
							RulerToolId, PrecisionAttribute, out nPrecision);
					}
					if (nResult != Success)
					{
						ErrorHandler.HandleNotateError(nResult);
					}
					return (int)nPrecision;
				}
				else
				{
					ErrorHandler.HandleNotateError(NotConnected);
					return 0;
				}
			}	// get_Precision()
			set
			{
				if (Connected)
				{
					int nResult;
					if (LayerBased)
					{
						nResult = WorkerImports.WrkrSetToolAttributeLong(this.NotateId, this.LayerId,
							RulerToolId, PrecisionAttribute, (ulong)value);
					}
					else
					{
						nResult = WorkerImports.WrkrSetToolDefaultAttribute(this.NotateId,
							RulerToolId, PrecisionAttribute, (ulong)value);
					}
					if (nResult != Success)
					{
						ErrorHandler.HandleNotateError(nResult);
					}
				}
				else
				{
					ErrorHandler.HandleNotateError(NotConnected);
				}
			}	// set_Precision()
		}

		/// <summary>
		/// Gets or sets a value describing whether to abbreviate units of measurement.
		/// </summary>
		/// <value>
		///	True or false.
		/// </value>
		/// <remarks>
		/// If <see cref="ToolbarDefaults"/> are specified at runtime,
		/// then this applies to all objects drawn from now on by the Tool.  If
		/// <see cref="AnnotationObject.ShowAbbreviation"/> is specified, then this applies only to
		/// the object at design-time.
		///
		/// This property will fail if the toolbar is not created.
		/// <seealso cref="ShowLength"/>, <seealso cref="GaugeLength"/>
		/// <seealso cref="ShowAbbreviation"/>, <seealso cref="ShowAbbreviation"/>
		/// </remarks>
		public bool ShowAbbreviation
		{
			get
			{
				bool ShowAbbreviation = false;
				if (Connected)
				{
					int nResult;
					if (LayerBased)
					{
						nResult = WorkerImports.WrkrGetToolAttributeBool(this.NotateId, this.LayerId,
							RulerToolId, UnitsAbbreviationAttribute, out ShowAbbreviation);
					}
					else
					{
						nResult = WorkerImports.WrkrGetToolDefaultAttributeBool(this.NotateId,
							RulerToolId, UnitsAbbreviationAttribute, out ShowAbbreviation);
					}
					if (nResult != Success)
					{
						ErrorHandler.HandleNotateError(nResult);
					}
					return ShowAbbreviation;
				}
				else
				{
					ErrorHandler.HandleNotateError(NotConnected);
					return false;
				}
			}	// get_ShowAbbreviation()
			set
			{
				if (Connected)
				{
					int nResult;
					if (LayerBased)
					{
						nResult = WorkerImports.WrkrSetToolAttributeBool(this.NotateId, this.LayerId,
							RulerToolId, UnitsAbbreviationAttribute, value);
					}
					else
					{
						nResult = WorkerImports.WrkrSetToolDefaultAttributeBool(this.NotateId,
							RulerToolId, UnitsAbbreviationAttribute, value);
					}
					if (nResult != Success)
					{
						ErrorHandler.HandleNotateError(nResult);
					}
				}
				else
				{
					ErrorHandler.HandleNotateError(NotConnected);
				}
			}	// set_ShowAbbreviation()
		}

		/// <summary>
		/// Gets or sets a value describing whether to show the gauge.
		/// </summary>
		/// <value>
		///	True or false.
		/// </value>
		/// <remarks>
		/// If <see cref="ToolbarDefaults"/> are specified at runtime,
		/// then this applies to all objects drawn from now on by the Tool.  If
		/// <see cref="AnnotationObject.ShowGauge"/> is specified, then this applies only to
		/// the object at design-time.
		///
		/// This property will fail if the toolbar is not created.
		/// </remarks>
		public bool ShowGauge
		{
			get
			{
				bool ShowGauge = false;
				if (Connected)
				{
					int nResult;
					if (LayerBased)
					{
						nResult = WorkerImports.WrkrGetToolAttributeBool(this.NotateId, this.LayerId,
							RulerToolId, GaugeEnabledAttribute, out ShowGauge);
					}
					else
					{
						nResult = WorkerImports.WrkrGetToolDefaultAttributeBool(this.NotateId,
							RulerToolId, GaugeEnabledAttribute, out ShowGauge);
					}
					if (nResult != Success)
					{
						ErrorHandler.HandleNotateError(nResult);
					}
					return ShowGauge;
				}
				else
				{
					ErrorHandler.HandleNotateError(NotConnected);
					return false;
				}
			}	// get_ShowGauge()
			set
			{
				if (Connected)
				{
					int nResult;
					if (LayerBased)
					{
						nResult = WorkerImports.WrkrSetToolAttributeBool(this.NotateId, this.LayerId,
							RulerToolId, GaugeEnabledAttribute, value);
					}
					else
					{
						nResult = WorkerImports.WrkrSetToolDefaultAttributeBool(this.NotateId,
							RulerToolId, GaugeEnabledAttribute, value);
					}
					if (nResult != Success)
					{
						ErrorHandler.HandleNotateError(nResult);
					}
				}
				else
				{
					ErrorHandler.HandleNotateError(NotConnected);
				}
			}	// set_ShowGauge()
		}

		/// <summary>
		/// Gets or sets a value describing whether to display the length at the end.
		/// </summary>
		/// <value>
		///	True or false.
		/// </value>
		/// <remarks>
		/// If <see cref="ToolbarDefaults"/> are specified at runtime,
		/// then this applies to all objects drawn from now on by the Tool.  If
		/// <see cref="AnnotationObject.ShowLength"/> is specified, then this applies only to
		/// the object at design-time.
		///
		/// This property will fail if the toolbar is not created.
		/// </remarks>
		public bool ShowLength
		{
			get
			{
				bool ShowLength = false;
				if (Connected)
				{
					int nResult;
					if (LayerBased)
					{
						nResult = WorkerImports.WrkrGetToolAttributeBool(this.NotateId, this.LayerId,
							RulerToolId, ShowLengthAttribute, out ShowLength);
					}
					else
					{
						nResult = WorkerImports.WrkrGetToolDefaultAttributeBool(this.NotateId,
							RulerToolId, ShowLengthAttribute, out ShowLength);
					}
					if (nResult != Success)
					{
						ErrorHandler.HandleNotateError(nResult);
					}
					return ShowLength;
				}
				else
				{
					ErrorHandler.HandleNotateError(NotConnected);
					return false;
				}
			}	// get_ShowLength()
			set
			{
				if (Connected)
				{
					int nResult;
					if (LayerBased)
					{
						nResult = WorkerImports.WrkrSetToolAttributeBool(this.NotateId, this.LayerId,
							RulerToolId, ShowLengthAttribute, value);
					}
					else
					{
						nResult = WorkerImports.WrkrSetToolDefaultAttributeBool(this.NotateId,
							RulerToolId, ShowLengthAttribute, value);
					}
					if (nResult != Success)
					{
						ErrorHandler.HandleNotateError(nResult);
					}
				}
				else
				{
					ErrorHandler.HandleNotateError(NotConnected);
				}
			}	// set_ShowLength()
		}
	}	// class RulerToolbarDefaults
}	// namespace
