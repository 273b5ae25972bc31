/*
 * Exposes the freehand tool's default pen width, pen color, pen style and pen fill style as
 * properties backed by native worker calls. Each accessor requires Connected. It then chooses
 * between the layer-scoped settings for LayerId and the layer-independent tool defaults according
 * to LayerBased. Nonzero return codes and the not-connected case go to
 * ErrorHandler.HandleNotateError. If that returns, getters still yield a value, falling back to
 * zero, black or the zero-valued enum when not connected.
 */
using System.Drawing;

namespace Drarivan.NotateXpressSdk
{
	/// <summary>
	/// Specifies the default values for the FreeHand tool.
	/// </summary>
	public class FreehandToolbarDefaults : BaseToolbarDefaults
	{
		/// <summary>
		/// Creates a new instance of a FreehandToolbarDefaults.
		/// </summary>
		public FreehandToolbarDefaults()
		{
		}

		/// <summary>
		/// Default Pen Width used when drawing the free hand
		/// line or shape.
		/// </summary>
		public int PenWidth
		{
			get
			{
				// The out parameter fills this long, and it is narrowed to int on return, so only
				// the low 32 bits survive.
				long tmpRetVal = 0;
				if(this.Connected)
				{
					int returnCode;
					// LayerBased decides whether the width comes from the settings of the layer
					// named by LayerId or from the tool default kept outside any layer.
					if(LayerBased)
					{
						 returnCode = WorkerImports.WrkrGetToolAttributeLong(NotateId, LayerId, NotateXpressSdk.ToolTypes.FREEHAND_TOOL, DefaultLayerAttribs.Width, out tmpRetVal);
					}
					else
					{
						 returnCode = WorkerImports.WrkrGetToolDefaultAttribute(NotateId, NotateXpressSdk.ToolTypes.FREEHAND_TOOL, DefaultLayerAttribs.Width, out tmpRetVal);
					}

					if(returnCode != 0)
					{				
						ErrorHandler.HandleNotateError(returnCode);
					}

					// This line is reached even after a failed call if the error handler returns,
					// so the result is whatever the native side wrote.
					return (int)tmpRetVal;
				}
				else
				{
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
						// The unchecked cast sign-extends a negative width into a very large
						// ulong, for example -1 becomes 0xFFFFFFFFFFFFFFFF.
						returnCode = WorkerImports.WrkrSetToolAttributeLong(NotateId, LayerId, NotateXpressSdk.ToolTypes.FREEHAND_TOOL, DefaultLayerAttribs.Width, (ulong)value);
					}
					else
					{
						 returnCode = WorkerImports.WrkrSetToolDefaultAttribute(NotateId, NotateXpressSdk.ToolTypes.FREEHAND_TOOL, DefaultLayerAttribs.Width, (ulong)value);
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
		/// Default Pen Color used when drawing the free hand
		/// line or shape.
		/// </summary>
		public Color PenColor
		{
			get
			{
				Color tmpRetVal = new Color();
				long tmpPenColor = 0;
				// Black stays as the result when no image is connected; the connected path
				// replaces it.
				tmpRetVal = Color.Black;

				if(this.Connected)
				{
					int returnCode;
					if(LayerBased)
					{
						returnCode = WorkerImports.WrkrGetToolAttributeLong(NotateId, LayerId, NotateXpressSdk.ToolTypes.FREEHAND_TOOL, DefaultLayerAttribs.PenColor, out tmpPenColor);
					}
					else
					{
						returnCode = WorkerImports.WrkrGetToolDefaultAttribute(NotateId, NotateXpressSdk.ToolTypes.FREEHAND_TOOL, DefaultLayerAttribs.PenColor, out tmpPenColor);
					}

					// The value is read as an OLE color with red in the low byte, so 0x00FF00
					// becomes green. The conversion runs before the return-code check.
					tmpRetVal = ColorTranslator.FromOle((int)tmpPenColor);
					
					if(returnCode != 0)
					{
						ErrorHandler.HandleNotateError(returnCode);
					}									
					return tmpRetVal;
				}
				else
				{
					ErrorHandler.HandleNotateError(NotateXpressResult.Error_NoImageConnected);
					// At this point tmpRetVal still holds Color.Black, since no native read took
					// place.
					return tmpRetVal;
				}
			}
			set
			{
				if(this.Connected)
				{
					int returnCode;
					if(LayerBased)
					{
						// ToWin32 drops alpha, so a translucent color is stored opaque and reads
						// back with alpha 255.
						returnCode = WorkerImports.WrkrSetToolAttributeLong(NotateId, LayerId, NotateXpressSdk.ToolTypes.FREEHAND_TOOL, DefaultLayerAttribs.PenColor, (ulong) ColorTranslator.ToWin32(value));
					}
					else
					{
						returnCode = WorkerImports.WrkrSetToolDefaultAttribute(NotateId, NotateXpressSdk.ToolTypes.FREEHAND_TOOL, DefaultLayerAttribs.PenColor, (ulong) ColorTranslator.ToWin32(value));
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
		/// Default PenStyle attribute used when drawing the free hand line
		/// or shape.
		/// </summary>
		public PenStyle PenStyle
		{
			get
			{
				PenStyle tmpRetVal;
				long tmpPenStyle = 0;
				if(this.Connected)
				{
					int returnCode;
					if(LayerBased)
					{
						returnCode = WorkerImports.WrkrGetToolAttributeLong(NotateId, LayerId, NotateXpressSdk.ToolTypes.FREEHAND_TOOL, DefaultLayerAttribs.PenStyle, out tmpPenStyle);
					}
					else
					{
						returnCode = WorkerImports.WrkrGetToolDefaultAttribute(NotateId, NotateXpressSdk.ToolTypes.FREEHAND_TOOL, DefaultLayerAttribs.PenStyle, out tmpPenStyle);
					}

					if(returnCode != 0)
					{
						ErrorHandler.HandleNotateError(returnCode);
					}

					// The value is narrowed to int and cast to PenStyle with no range check, so
					// unnamed numbers pass through as enum values.
					tmpRetVal = (PenStyle) ((int)tmpPenStyle);

					return tmpRetVal;
				}
				else
				{
					ErrorHandler.HandleNotateError(NotateXpressResult.Error_NoImageConnected);
					// When not connected, this falls back to the PenStyle member whose value is
					// zero.
					return (PenStyle) 0;
				}
			}
			set
			{
				if(this.Connected)
				{
					int returnCode;
					if(LayerBased)
					{
						// PenStyle is sent as its underlying integer, and the getter's int cast
						// reverses it.
						returnCode = WorkerImports.WrkrSetToolAttributeLong(NotateId, LayerId, NotateXpressSdk.ToolTypes.FREEHAND_TOOL, DefaultLayerAttribs.PenStyle, (ulong)value);
					}
					else
					{
						returnCode = WorkerImports.WrkrSetToolDefaultAttribute(NotateId, NotateXpressSdk.ToolTypes.FREEHAND_TOOL, DefaultLayerAttribs.PenStyle, (ulong)value);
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
		/// Default PenFillStyle attribute used when drawing the free hand line
		/// or shape.
		/// </summary>
		public PenFillStyle PenFillStyle
		{
			get
			{
				PenFillStyle tmpRetVal;
				long tmpPenFillStyle = 0;
				if(this.Connected)
				{
					int returnCode;
					if(LayerBased)
					{
						returnCode = WorkerImports.WrkrGetToolAttributeLong(NotateId, LayerId, NotateXpressSdk.ToolTypes.FREEHAND_TOOL, DefaultLayerAttribs.PenFillStyle, out tmpPenFillStyle);
					}
					else
					{
						returnCode = WorkerImports.WrkrGetToolDefaultAttribute(NotateId, NotateXpressSdk.ToolTypes.FREEHAND_TOOL, DefaultLayerAttribs.PenFillStyle, out tmpPenFillStyle);
					}

					if(returnCode != 0)
					{
						ErrorHandler.HandleNotateError(returnCode);
					}

					// This uses the same unchecked narrowing and enum cast as PenStyle.
					tmpRetVal = (PenFillStyle) ((int)tmpPenFillStyle);

					return tmpRetVal;
				}
				else
				{
					ErrorHandler.HandleNotateError(NotateXpressResult.Error_NoImageConnected);
					return (PenFillStyle) 0;
				}
			}
			set
			{
				if(this.Connected)
				{
					int returnCode;
					if(LayerBased)
					{
						// PenFillStyle is sent as its underlying integer, mirroring the getter.
						returnCode = WorkerImports.WrkrSetToolAttributeLong(NotateId, LayerId, NotateXpressSdk.ToolTypes.FREEHAND_TOOL, DefaultLayerAttribs.PenFillStyle, (ulong)value);
					}
					else
					{
						returnCode = WorkerImports.WrkrSetToolDefaultAttribute(NotateId, NotateXpressSdk.ToolTypes.FREEHAND_TOOL, DefaultLayerAttribs.PenFillStyle, (ulong)value);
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
