/*
 * Exposes the ellipse tool's default pen width, pen color, fill color, back style, hatch style and
 * hatch color as properties that read and write through the native worker imports. Every accessor
 * first checks Connected. When LayerBased is true it addresses the tool settings of the layer
 * given by LayerId; otherwise it addresses the tool default, which takes no layer argument. Colors
 * cross the native boundary as Win32 color integers converted by ColorTranslator, and enums cross
 * as their integer values. Nonzero return codes and the not-connected case go to
 * ErrorHandler.HandleNotateError, and if that returns, getters still yield a value.
 */
using System.Drawing;

namespace Drarivan.NotateXpressSdk
{
	/// <summary>
	/// Sets and retrieves the toolbar defaults for the Ellipse tool.
	/// </summary>
	public class EllipseToolbarDefaults : BaseToolbarDefaults
	{
		/// <summary>
		/// Nothing is set here: Connected, LayerBased, NotateId and LayerId all come from
		/// BaseToolbarDefaults, and every property below reads them on each access rather than
		/// caching anything in this class.
		/// </summary>
		public EllipseToolbarDefaults()
		{
		}

		/// <summary>
		/// Default Pen Width used when drawing the ellipse.
		/// </summary>
		public int PenWidth
		{
			get
			{
				// Starts at zero and is filled by the native call through the out argument; the
				// final cast to int keeps only the low 32 bits of the long.
				long tmpRetVal = 0;
				if(this.Connected)
				{
					int returnCode;
					// LayerBased picks the target: the layer-scoped call needs LayerId, while the
					// default call has no layer argument, so the same Width attribute id reads a
					// different store depending on this flag.
					if(LayerBased)
					{
						returnCode = WorkerImports.WrkrGetToolAttributeLong(NotateId, LayerId, NotateXpressSdk.ToolTypes.ELLIPSE_TOOL, DefaultLayerAttribs.Width, out tmpRetVal);
					}
					else
					{
						returnCode = WorkerImports.WrkrGetToolDefaultAttribute(NotateId, NotateXpressSdk.ToolTypes.ELLIPSE_TOOL, DefaultLayerAttribs.Width, out tmpRetVal);
					}
					
					// A nonzero return code is reported but does not end the getter; if
					// HandleNotateError returns, the method still hands back whatever the native
					// call left in tmpRetVal.
					if(returnCode != 0)
					{				
						ErrorHandler.HandleNotateError(returnCode);
					}

					return (int) tmpRetVal;
				}
				else
				{
					// When not connected, no native call is made; the error is reported and, if
					// the handler returns, the width reads as 0.
					ErrorHandler.HandleNotateError(NotateXpressResult.Error_NoImageConnected);
					return 0;
				}
			}
			set
			{
				if(this.Connected)
				{
					int returnCode;
					if(LayerBased)
					{
						// The int is cast to ulong without a check, so a negative width
						// sign-extends, for example -1 becomes 0xFFFFFFFFFFFFFFFF before it
						// reaches the native layer.
						returnCode = WorkerImports.WrkrSetToolAttributeLong(NotateId, LayerId, NotateXpressSdk.ToolTypes.ELLIPSE_TOOL, DefaultLayerAttribs.Width, (ulong)value);
					}
					else
					{
						returnCode = WorkerImports.WrkrSetToolDefaultAttribute(NotateId, NotateXpressSdk.ToolTypes.ELLIPSE_TOOL, DefaultLayerAttribs.Width, (ulong)value);
					}

					if(returnCode != 0)
					{
						ErrorHandler.HandleNotateError(returnCode);
						return;
					}											
				}
				else
				{
					ErrorHandler.HandleNotateError(NotateXpressResult.Error_NoImageConnected);
				}
			}
		}

		/// <summary>
		/// Default Pen color used when drawing the ellipse.
		/// </summary>
		public Color PenColor
		{
			get
			{
				Color tmpRetVal = new Color();
				long tmpPenColor = 0;
				// Color.Black is the result returned when no image is connected; the new Color()
				// assigned above is overwritten at once.
				tmpRetVal = Color.Black;

				if(this.Connected)
				{
					int returnCode;
					
					if(LayerBased)
					{
						returnCode = WorkerImports.WrkrGetToolAttributeLong(NotateId, LayerId, NotateXpressSdk.ToolTypes.ELLIPSE_TOOL, DefaultLayerAttribs.PenColor, out tmpPenColor);
					}
					else
					{
						returnCode = WorkerImports.WrkrGetToolDefaultAttribute(NotateId, NotateXpressSdk.ToolTypes.ELLIPSE_TOOL, DefaultLayerAttribs.PenColor, out tmpPenColor);
					}

					// The stored value is treated as an OLE color whose low byte is red, then
					// green, then blue, so FromOle(0x0000FF) gives red. The conversion runs before
					// the return code is checked, so a failed call still yields a color built from
					// whatever value came back.
					tmpRetVal = ColorTranslator.FromOle((int)tmpPenColor);
					
					if(returnCode != 0)
					{
						ErrorHandler.HandleNotateError(returnCode);
					}									
				}
				else
				{
					ErrorHandler.HandleNotateError(NotateXpressResult.Error_NoImageConnected);
				}

				return tmpRetVal;
			}
			set
			{
				if(this.Connected)
				{
					int returnCode;
					if(LayerBased)
					{
						// ToWin32 packs the color in the same byte order that FromOle unpacks and
						// drops alpha, so red is sent as 255 and a translucent color reads back
						// opaque.
						returnCode = WorkerImports.WrkrSetToolAttributeLong(NotateId, LayerId, NotateXpressSdk.ToolTypes.ELLIPSE_TOOL, DefaultLayerAttribs.PenColor, (ulong)ColorTranslator.ToWin32(value));
					}
					else
					{
						returnCode = WorkerImports.WrkrSetToolDefaultAttribute(NotateId, NotateXpressSdk.ToolTypes.ELLIPSE_TOOL, DefaultLayerAttribs.PenColor, (ulong)ColorTranslator.ToWin32(value));
					}
					
					if(returnCode != 0)
					{
						ErrorHandler.HandleNotateError(returnCode);
						return;
					}											
				}
				else
				{
					ErrorHandler.HandleNotateError(NotateXpressResult.Error_NoImageConnected);
				}
			}
		}

		/// <summary>
		/// Default Fill Color used when drawing the ellipse.
		/// </summary>
		public Color FillColor
		{
			get 
			{
				Color tmpRetVal = new Color();
				long tmpFillColor = 0;
				tmpRetVal = Color.Black;

				if(this.Connected)
				{
					int returnCode;
				
					if(LayerBased)
					{
						returnCode = WorkerImports.WrkrGetToolAttributeLong(NotateId, LayerId, NotateXpressSdk.ToolTypes.ELLIPSE_TOOL, DefaultLayerAttribs.FillColor, out tmpFillColor);
					}
					else
					{
						returnCode = WorkerImports.WrkrGetToolDefaultAttribute(NotateId, NotateXpressSdk.ToolTypes.ELLIPSE_TOOL, DefaultLayerAttribs.FillColor, out tmpFillColor);
					}

					// Same conversion and ordering as PenColor, applied to the fill attribute.
					tmpRetVal = ColorTranslator.FromOle((int)tmpFillColor);
					
					if(returnCode != 0)
					{
						ErrorHandler.HandleNotateError(returnCode);
					}									
				}
				else
				{
					ErrorHandler.HandleNotateError(NotateXpressResult.Error_NoImageConnected);
				}

				return tmpRetVal;
			}
			set 
			{
				if(this.Connected)
				{
					int returnCode;

					if(LayerBased)
					{
						// The fill color uses the same Win32 packing as PenColor, so only its RGB
						// parts are stored.
						returnCode = WorkerImports.WrkrSetToolAttributeLong(NotateId, LayerId, NotateXpressSdk.ToolTypes.ELLIPSE_TOOL, DefaultLayerAttribs.FillColor, (ulong)ColorTranslator.ToWin32(value));
					}
					else
					{
						returnCode = WorkerImports.WrkrSetToolDefaultAttribute(NotateId, NotateXpressSdk.ToolTypes.ELLIPSE_TOOL, DefaultLayerAttribs.FillColor, (ulong)ColorTranslator.ToWin32(value));
					}

					if(returnCode != 0)
					{
						ErrorHandler.HandleNotateError(returnCode);
						return;
					}											
				}
				else
				{
					ErrorHandler.HandleNotateError(NotateXpressResult.Error_NoImageConnected);
				}
			}
		}

		/// <summary>
		/// Default Back Style used when drawing the ellipse.
		/// </summary>
		public BackStyle BackStyle
		{
			get 
			{				
				long tmpBackStyle = 0;
				if(this.Connected)
				{
					int returnCode;

					if(LayerBased)
					{
						returnCode = WorkerImports.WrkrGetToolAttributeLong(NotateId, LayerId, NotateXpressSdk.ToolTypes.ELLIPSE_TOOL, DefaultLayerAttribs.BackStyle, out tmpBackStyle);
					}
					else
					{
						returnCode = WorkerImports.WrkrGetToolDefaultAttribute(NotateId, NotateXpressSdk.ToolTypes.ELLIPSE_TOOL, DefaultLayerAttribs.BackStyle, out tmpBackStyle);
					}

					if(returnCode != 0)
					{
						ErrorHandler.HandleNotateError(returnCode);
					}

					BackStyle tmpRetVal;
					// The long is narrowed to int and cast straight to BackStyle, so any number
					// the native side returns becomes an enum value, even one BackStyle does not
					// name.
					tmpRetVal = (BackStyle) ((int)tmpBackStyle);
					return tmpRetVal;
				}
				else
				{
					ErrorHandler.HandleNotateError(NotateXpressResult.Error_NoImageConnected);
					// When not connected, this returns whichever BackStyle member has the value
					// zero.
					return (BackStyle) 0;
				}
			}
			set 
			{
				if(this.Connected)
				{
					int returnCode;

					if(LayerBased)
					{
						// The enum's underlying integer is sent as the attribute value; the getter
						// reverses this with its int cast.
						returnCode = WorkerImports.WrkrSetToolAttributeLong(NotateId, LayerId, NotateXpressSdk.ToolTypes.ELLIPSE_TOOL, DefaultLayerAttribs.BackStyle, (ulong)value);
					}
					else
					{
						returnCode = WorkerImports.WrkrSetToolDefaultAttribute(NotateId, NotateXpressSdk.ToolTypes.ELLIPSE_TOOL, DefaultLayerAttribs.BackStyle, (ulong)value);
					}

					if(returnCode != 0)
					{
						ErrorHandler.HandleNotateError(returnCode);
						return;
					}											
				}
				else
				{
					ErrorHandler.HandleNotateError(NotateXpressResult.Error_NoImageConnected);
				}
			}		
		}

		/// <summary>
		/// The HatchStyle used when drawing the ellipse.
		/// </summary>
		public HatchStyle HatchStyle
		{
			get 
			{
				long tmpHatchStyle = 0;
				if(this.Connected)
				{
					int returnCode;

					if(LayerBased)
					{
						returnCode = WorkerImports.WrkrGetToolAttributeLong(NotateId, LayerId, NotateXpressSdk.ToolTypes.ELLIPSE_TOOL, DefaultLayerAttribs.HatchStyle, out tmpHatchStyle);
					}
					else
					{
						returnCode = WorkerImports.WrkrGetToolDefaultAttribute(NotateId, NotateXpressSdk.ToolTypes.ELLIPSE_TOOL, DefaultLayerAttribs.HatchStyle, out tmpHatchStyle);
					}

					if(returnCode != 0)
					{
						ErrorHandler.HandleNotateError(returnCode);
					}
					
					HatchStyle tmpRetVal;
					// As with BackStyle, the raw number becomes a HatchStyle without a range
					// check.
					tmpRetVal = (HatchStyle) ((int)tmpHatchStyle);
					return tmpRetVal;
				}
				else
				{
					ErrorHandler.HandleNotateError(NotateXpressResult.Error_NoImageConnected);
					// This is the zero-valued HatchStyle fallback for the not-connected case.
					return (HatchStyle) 0;
				}
			}
			set 
			{
				if(this.Connected)
				{
					int returnCode;

					if(LayerBased)
					{
						returnCode = WorkerImports.WrkrSetToolAttributeLong(NotateId, LayerId, NotateXpressSdk.ToolTypes.ELLIPSE_TOOL, DefaultLayerAttribs.HatchStyle, (ulong)value);
					}
					else
					{
						returnCode = WorkerImports.WrkrSetToolDefaultAttribute(NotateId, NotateXpressSdk.ToolTypes.ELLIPSE_TOOL, DefaultLayerAttribs.HatchStyle, (ulong)value);
					}

					if(returnCode != 0)
					{
						ErrorHandler.HandleNotateError(returnCode);
						return;
					}											
				}
				else
				{
					ErrorHandler.HandleNotateError(NotateXpressResult.Error_NoImageConnected);
				}
			}		
		}

		/// <summary>
		/// The hatch Color used when drawing the ellipse.
		/// </summary>
		public Color HatchColor
		{
			get 
			{
				Color tmpRetVal = new Color();
				long tmpHatchColor = 0;
				tmpRetVal = Color.Black;

				if(this.Connected)
				{
					int returnCode;
				
					if(LayerBased)
					{
						returnCode = WorkerImports.WrkrGetToolAttributeLong(NotateId, LayerId, NotateXpressSdk.ToolTypes.ELLIPSE_TOOL, DefaultLayerAttribs.HatchColor, out tmpHatchColor);
					}
					else
					{
						returnCode = WorkerImports.WrkrGetToolDefaultAttribute(NotateId, NotateXpressSdk.ToolTypes.ELLIPSE_TOOL, DefaultLayerAttribs.HatchColor, out tmpHatchColor);
					}

					// HatchColor follows the PenColor pattern: the OLE conversion comes first,
					// then the return-code check.
					tmpRetVal = ColorTranslator.FromOle((int)tmpHatchColor);

					if(returnCode != 0)
					{
						ErrorHandler.HandleNotateError(returnCode);
					}			
				}
				else
				{
					ErrorHandler.HandleNotateError(NotateXpressResult.Error_NoImageConnected);
				}
				return tmpRetVal;
			}
			set 
			{
				if(this.Connected)
				{
					int returnCode;
					
					if(LayerBased)
					{
						// The hatch color is written in the same Win32 RGB form that the getter
						// reads back, with alpha discarded.
						returnCode = WorkerImports.WrkrSetToolAttributeLong(NotateId, LayerId, NotateXpressSdk.ToolTypes.ELLIPSE_TOOL, DefaultLayerAttribs.HatchColor, (ulong)ColorTranslator.ToWin32(value));
					}
					else
					{
						returnCode = WorkerImports.WrkrSetToolDefaultAttribute(NotateId, NotateXpressSdk.ToolTypes.ELLIPSE_TOOL, DefaultLayerAttribs.HatchColor, (ulong)ColorTranslator.ToWin32(value));
					}
					
					if(returnCode != 0)
					{
						ErrorHandler.HandleNotateError(returnCode);
						return;
					}											
				}
				else
				{
					ErrorHandler.HandleNotateError(NotateXpressResult.Error_NoImageConnected);
				}
			}
		}		
	}
}
