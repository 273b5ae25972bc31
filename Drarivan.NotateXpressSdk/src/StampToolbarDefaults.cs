/*
 * Reads and writes the settings the stamp tool applies, going to native state on every access with
 * no local caching. Each property checks Connected first. When not connected, it reports
 * Error_ObjectNotConnected through ErrorHandler, and a getter then returns a fixed fallback. When
 * connected, LayerBased chooses between the tool attribute for the layer in LayerId and the tool
 * default keyed only by NotateId; both are keyed by NotateXpressToolId.Stamp. Colors travel as
 * Win32 RGB values, enums and widths as numbers, and the font as a GDI handle that is created and
 * deleted around each call.
 */
using System;
using System.Drawing;

namespace Drarivan.NotateXpressSdk
{
	/// <summary>
	/// Contains the default visual attributes for a specific Stamp Tool
	/// </summary>
	public class StampToolbarDefaults : BaseToolbarDefaults
	{
		/// <summary>
		/// Constructor to initialize the Toolbar Class
		/// </summary>
		public StampToolbarDefaults()
		{
		}

		/// <summary>
		/// Gets and Sets the width in pixels for the outline of this tool
		/// </summary>
		public int PenWidth
		{
			get
			{
				// data is the value the getter returns after narrowing it to int; unlike
				// StampTool, there is no cached width, so each read is a native call.
				long data = 0;
				if(Connected)
				{
					int result;
					// The layer branch passes LayerId along with the attribute id. The default
					// branch uses a different native function with the same attribute id, so both
					// paths read the same setting at different scopes.
					if (LayerBased)
					{
						result = WorkerImports.WrkrGetToolAttributeLong(NotateId, LayerId, (int)NotateXpressToolId.Stamp, EleAttLong.PENWIDTH, out data);
					}
					else
					{
						result = WorkerImports.WrkrGetToolDefaultAttribute(NotateId, (int)NotateXpressToolId.Stamp, EleAttLong.PENWIDTH, out data);
					}
					if(result != 0) ErrorHandler.HandleNotateError(result);
					return (int) data;
				}
				else
				{
					// The disconnected state goes through the same error path as native failures;
					// if that returns, the getter yields 0.
					ErrorHandler.HandleNotateError(NotateXpressResult.Error_ObjectNotConnected);
					return 0;
				}

			}
			set
			{
				if (Connected)
				{
				int result;
				if (LayerBased)
				{
					// The int is widened to ulong before it is sent. In an unchecked context a
					// negative width wraps, so -1 becomes 18446744073709551615.
					result = WorkerImports.WrkrSetToolAttributeLong(NotateId, LayerId, (int)NotateXpressToolId.Stamp, EleAttLong.PENWIDTH, (ulong) value);
				}
				else
				{
					result = WorkerImports.WrkrSetToolDefaultAttribute(NotateId, (int)NotateXpressToolId.Stamp, EleAttLong.PENWIDTH, (ulong) value);
				}
				if(result != 0) ErrorHandler.HandleNotateError(result);
				}
				else
				{
					ErrorHandler.HandleNotateError(NotateXpressResult.Error_ObjectNotConnected);
				}

			}
		}

		/// <summary>
		/// Gets and Sets the TextOrientation to be used by this tool
		/// </summary>
		public TextOrientation TextOrientation
		{
			get
			{
				long data = 0;
				if(Connected)
				{
					int result;
					if (LayerBased)
					{
						result = WorkerImports.WrkrGetToolAttributeLong(NotateId, LayerId, (int)NotateXpressToolId.Stamp, EleAttLong.TEXTORIENTATION, out data);
					}
					else
					{
						result = WorkerImports.WrkrGetToolDefaultAttribute(NotateId, (int)NotateXpressToolId.Stamp, EleAttLong.TEXTORIENTATION, out data);
					}
					if(result != 0) ErrorHandler.HandleNotateError(result);
					// The long is cast straight to the enum, with no narrowing step; the
					// disconnected fallback is Degree0.
					return (TextOrientation) data;
				}
				else
				{
					ErrorHandler.HandleNotateError(NotateXpressResult.Error_ObjectNotConnected);
					return TextOrientation.Degree0;
				}
			}
			set
			{
				if (Connected)
				{
					int result;
					if (LayerBased)
					{
						result = WorkerImports.WrkrSetToolAttributeLong(NotateId, LayerId, (int)NotateXpressToolId.Stamp, EleAttLong.TEXTORIENTATION, (ulong) value);
					}
					else
					{
						result = WorkerImports.WrkrSetToolDefaultAttribute(NotateId, (int)NotateXpressToolId.Stamp, EleAttLong.TEXTORIENTATION, (ulong) value);
					}
					if(result != 0) ErrorHandler.HandleNotateError(result);
				}
				else
				{
					ErrorHandler.HandleNotateError(NotateXpressResult.Error_ObjectNotConnected);
				}
			}
		}

		/// <summary>
		/// Gets and Sets the text this tool places on elements
		/// </summary>
		public string Text
		{
			get
			{
				// data starts as an empty string and is handed by ref to the native reader, which
				// supplies the text; the disconnected branch also returns an empty string.
				String data = "";
				if(Connected)
				{
					int result;
					if (LayerBased)
					{
						result = WorkerImports.WrkrGetToolAttributeString(NotateId, LayerId, (int)NotateXpressToolId.Stamp, EleAttString.DISPLAYTEXT, ref data);
					}
					else
					{
						result = WorkerImports.WrkrGetToolDefaultAttributeString(NotateId, (int)NotateXpressToolId.Stamp, EleAttString.DISPLAYTEXT, ref data);
					}
					if(result != 0) ErrorHandler.HandleNotateError(result);
					return data;
				}
				else
				{
					ErrorHandler.HandleNotateError(NotateXpressResult.Error_ObjectNotConnected);
					return "";
				}
			}
			set
			{
				if (Connected)
				{
					int result;
					if (LayerBased)
					{
						// The string is passed on unchanged, null included; only TextFont checks
						// its value for null.
						result = WorkerImports.WrkrSetToolAttributeString(NotateId, LayerId, (int)NotateXpressToolId.Stamp, EleAttString.DISPLAYTEXT, value);
					}
					else
					{
						result = WorkerImports.WrkrSetToolDefaultAttributeString(NotateId, (int)NotateXpressToolId.Stamp, EleAttString.DISPLAYTEXT, value);
					}
					if(result != 0) ErrorHandler.HandleNotateError(result);
				}
				else
				{
					ErrorHandler.HandleNotateError(NotateXpressResult.Error_ObjectNotConnected);
				}
			}
		}

		/// <summary>
		/// Gets and Sets the font this tool uses to display text
		/// </summary>
		public System.Drawing.Font TextFont
		{
			get
			{
				int result = 0;
				System.IntPtr hfont;
				// A Courier New 12 font is created up front as the fallback. On the connected path
				// it is disposed and replaced by a Font built from the native handle.
				System.Drawing.Font clonedFont = new System.Drawing.Font("Courier New", 12);
				if(Connected)
				{
					if (LayerBased)
					{
						result = WorkerImports.WrkrGetLayerFont(NotateId, LayerId, (int)NotateXpressToolId.Stamp, out hfont);
					}
					else
					{
						result = WorkerImports.WrkrGetDefaultStampFont(NotateId, out hfont);
					}
					if(result != 0) ErrorHandler.HandleNotateError(result);
					clonedFont.Dispose();
					clonedFont = HelperNX.FontFromHfont(hfont);
					// The GDI handle is freed once FontFromHfont has built the managed Font from
					// it.
					WorkerImports.DeleteObject(hfont);
					// Each call returns a new Font that this class keeps no reference to, so
					// disposing it is up to the caller; the same holds for the fallback font on
					// the disconnected path.
					return clonedFont;
				}
				else
				{
					ErrorHandler.HandleNotateError(NotateXpressResult.Error_ObjectNotConnected);
					return clonedFont;
				}
			}
			set
			{
				if (value == null)
				{
					// Null is rejected before Connected is checked, so a null font throws even
					// when the object is not connected.
					throw new System.ArgumentNullException("value", "TextFont");
				}
				
				if (Connected)
				{
					int result;
					if (LayerBased)
					{
						// Each branch makes its own GDI handle from the caller's font and deletes
						// it before the result check, so the handle is released whatever the
						// result. The caller's Font object is not disposed here.
						System.IntPtr hfont = value.ToHfont();
						result = WorkerImports.WrkrSetLayerFont(NotateId, LayerId, (int)NotateXpressToolId.Stamp, hfont);
						WorkerImports.DeleteObject(hfont);
					}
					else
					{
						System.IntPtr hfont = value.ToHfont();
						result = WorkerImports.WrkrSetDefaultStampFont(NotateId,  hfont);
						WorkerImports.DeleteObject(hfont);
					}
					if(result != 0) ErrorHandler.HandleNotateError(result);
				}
				else
				{
					ErrorHandler.HandleNotateError(NotateXpressResult.Error_ObjectNotConnected);
				}
			}
		
		}

		/// <summary>
		/// Gets and Sets whether or not this tool renders a background as part of the text display
		/// </summary>
		public bool HighlightBack
		{
			get
			{
				// false also serves as the disconnected fallback.
				bool data = false;
				if(Connected)
				{
					int result;
					if (LayerBased)
					{
						result = WorkerImports.WrkrGetToolAttributeBool(NotateId, LayerId, (int)NotateXpressToolId.Stamp, EleAttBool.HIGHLIGHTBACKGROUND, out data);
					}
					else
					{
						result = WorkerImports.WrkrGetToolDefaultAttributeBool(NotateId, (int)NotateXpressToolId.Stamp, EleAttBool.HIGHLIGHTBACKGROUND, out data);
					}
					if(result != 0) ErrorHandler.HandleNotateError(result);
					return data;
				}
				else
				{
					ErrorHandler.HandleNotateError(NotateXpressResult.Error_ObjectNotConnected);
					return false;
				}

			}
			set
			{
				if (Connected)
				{
					int result;
					if (LayerBased)
					{
						result = WorkerImports.WrkrSetToolAttributeBool(NotateId, LayerId, (int)NotateXpressToolId.Stamp, EleAttBool.HIGHLIGHTBACKGROUND, value);
					}
					else
					{
						result = WorkerImports.WrkrSetToolDefaultAttributeBool(NotateId, (int)NotateXpressToolId.Stamp, EleAttBool.HIGHLIGHTBACKGROUND, value);
					}
					if(result != 0) ErrorHandler.HandleNotateError(result);
				}
				else
				{
					ErrorHandler.HandleNotateError(NotateXpressResult.Error_ObjectNotConnected);
				}

			}
		}

		/// <summary>
		/// Gets and Sets the color of the outline of this tool
		/// </summary>
		public System.Drawing.Color PenColor
		{
			get
			{
				// Black is the fallback for a disconnected read; the new Color() assigned just
				// above is overwritten at once.
				Color tempColor = new Color();
				long data = 0;
				tempColor = Color.Black;
				if(Connected)
				{
					int result;
					if (LayerBased)
					{
						result = WorkerImports.WrkrGetToolAttributeLong(NotateId, LayerId, (int)NotateXpressToolId.Stamp, EleAttLong.PENCOLOR, out data);
					}
					else
					{
						result = WorkerImports.WrkrGetToolDefaultAttribute(NotateId, (int)NotateXpressToolId.Stamp, EleAttLong.PENCOLOR, out data);
					}
					// FromOle narrows the long to int and reads it as 0x00BBGGRR: 16711935 becomes
					// red 255, green 0, blue 255 with alpha 255.
					tempColor = System.Drawing.ColorTranslator.FromOle((int) data);
					if(result != 0) ErrorHandler.HandleNotateError(result);
					return tempColor;
				}
				else
				{
					ErrorHandler.HandleNotateError(NotateXpressResult.Error_ObjectNotConnected);
					return tempColor;
				}
			}
			set
			{
				if (Connected)
				{
					int result;
					if (LayerBased)
					{
						// ToWin32 packs the color as 0x00BBGGRR and drops alpha, so red is sent as
						// 255 and a semi-transparent color loses its transparency.
						result = WorkerImports.WrkrSetToolAttributeLong(NotateId, LayerId, (int)NotateXpressToolId.Stamp, EleAttLong.PENCOLOR, (ulong) System.Drawing.ColorTranslator.ToWin32(value));
					}
					else
					{
						result = WorkerImports.WrkrSetToolDefaultAttribute(NotateId, (int)NotateXpressToolId.Stamp, EleAttLong.PENCOLOR, (ulong) System.Drawing.ColorTranslator.ToWin32(value));
					}
					if(result != 0) ErrorHandler.HandleNotateError(result);
				}
				else
				{
					ErrorHandler.HandleNotateError(NotateXpressResult.Error_ObjectNotConnected);
				}

			}
		}

		/// <summary>
		/// Gets and Sets the color of the text on elements placed by this tool
		/// </summary>
		public System.Drawing.Color TextColor
		{
			get
			{
				Color tempColor = new Color();
				long data = 0;
				tempColor = Color.Black;
				if(Connected)
				{
					int result;
					if (LayerBased)
					{
						result = WorkerImports.WrkrGetToolAttributeLong(NotateId, LayerId, (int)NotateXpressToolId.Stamp, EleAttLong.TEXTCOLOR, out data);
					}
					else
					{
						result = WorkerImports.WrkrGetToolDefaultAttribute(NotateId, (int)NotateXpressToolId.Stamp, EleAttLong.TEXTCOLOR, out data);
					}
					// Same conversion as PenColor; a stored 0 reads back as black, which matches
					// the disconnected fallback.
					tempColor = System.Drawing.ColorTranslator.FromOle((int) data);
					if(result != 0) ErrorHandler.HandleNotateError(result);
					return tempColor;
				}
				else
				{
					ErrorHandler.HandleNotateError(NotateXpressResult.Error_ObjectNotConnected);
					return tempColor;
				}		
			}
			set
			{
				if (Connected)
				{
					int result;
					if (LayerBased)
					{
						result = WorkerImports.WrkrSetToolAttributeLong(NotateId, LayerId, (int)NotateXpressToolId.Stamp, EleAttLong.TEXTCOLOR, (ulong) System.Drawing.ColorTranslator.ToWin32(value));
					}
					else
					{
						result = WorkerImports.WrkrSetToolDefaultAttribute(NotateId, (int)NotateXpressToolId.Stamp, EleAttLong.TEXTCOLOR, (ulong) System.Drawing.ColorTranslator.ToWin32(value));
					}
					if(result != 0) ErrorHandler.HandleNotateError(result);
				}
				else
				{
					ErrorHandler.HandleNotateError(NotateXpressResult.Error_ObjectNotConnected);
				}

			}
		}

		/// <summary>
		/// Gets and Sets the back color of the stamp to be placed by this tool
		/// </summary>
		public System.Drawing.Color BackColor
		{
			get
			{
				Color tempColor = new Color();
				long data = 0;
				tempColor = Color.Black;
				if(Connected)
				{
					int result;
					if (LayerBased)
					{
						result = WorkerImports.WrkrGetToolAttributeLong(NotateId, LayerId, (int)NotateXpressToolId.Stamp, EleAttLong.BACKCOLOR, out data);
					}
					else
					{
						result = WorkerImports.WrkrGetToolDefaultAttribute(NotateId, (int)NotateXpressToolId.Stamp, EleAttLong.BACKCOLOR, out data);
					}
					// Same conversion as PenColor; 12582912 reads back as blue 192 with red and
					// green 0.
					tempColor = System.Drawing.ColorTranslator.FromOle((int) data);
					if(result != 0) ErrorHandler.HandleNotateError(result);
					return tempColor;
				}
				else
				{
					ErrorHandler.HandleNotateError(NotateXpressResult.Error_ObjectNotConnected);
					return tempColor;
				}

			}
			set
			{
				if (Connected)
				{
					int result;
					if (LayerBased)
					{
						result = WorkerImports.WrkrSetToolAttributeLong(NotateId, LayerId, (int)NotateXpressToolId.Stamp, EleAttLong.BACKCOLOR, (ulong) System.Drawing.ColorTranslator.ToWin32(value));
					}
					else
					{
						result = WorkerImports.WrkrSetToolDefaultAttribute(NotateId, (int)NotateXpressToolId.Stamp, EleAttLong.BACKCOLOR, (ulong) System.Drawing.ColorTranslator.ToWin32(value));
					}
					if(result != 0) ErrorHandler.HandleNotateError(result);
				}
				else
				{
					ErrorHandler.HandleNotateError(NotateXpressResult.Error_ObjectNotConnected);
				}

			}
		}

		/// <summary>
		/// Gets and Sets the color of the pattern place on the back of the stamp
		/// </summary>
		public System.Drawing.Color HatchColor
		{
			get
			{
				Color tempColor = new Color();
				long data = 0;
				tempColor = Color.Black;
				if(Connected)
				{
					int result;
					if (LayerBased)
					{
						result = WorkerImports.WrkrGetToolAttributeLong(NotateId, LayerId, (int)NotateXpressToolId.Stamp, EleAttLong.HATCHCOLOR, out data);
					}
					else
					{
						result = WorkerImports.WrkrGetToolDefaultAttribute(NotateId, (int)NotateXpressToolId.Stamp, EleAttLong.HATCHCOLOR, out data);
					}
					// Same conversion as PenColor; any alpha set earlier is gone, because ToWin32
					// never sent it.
					tempColor = System.Drawing.ColorTranslator.FromOle((int) data);
					if(result != 0) ErrorHandler.HandleNotateError(result);
					return tempColor;
				}
				else
				{
					ErrorHandler.HandleNotateError(NotateXpressResult.Error_ObjectNotConnected);
					return tempColor;
				}

			}
			set
			{
				if (Connected)
				{
					int result;
					if (LayerBased)
					{
						result = WorkerImports.WrkrSetToolAttributeLong(NotateId, LayerId, (int)NotateXpressToolId.Stamp, EleAttLong.HATCHCOLOR, (ulong) System.Drawing.ColorTranslator.ToWin32(value));
					}
					else
					{
						result = WorkerImports.WrkrSetToolDefaultAttribute(NotateId, (int)NotateXpressToolId.Stamp, EleAttLong.HATCHCOLOR, (ulong) System.Drawing.ColorTranslator.ToWin32(value));
					}
					if(result != 0) ErrorHandler.HandleNotateError(result);
				}
				else
				{
					ErrorHandler.HandleNotateError(NotateXpressResult.Error_ObjectNotConnected);
				}

			}
		}

		/// <summary>
		/// Gets and Sets whether or not the this tool causes the stamp to render a background for the back
		/// </summary>
		public BackStyle BackStyle
		{
			get
			{
				BackStyle tempBackStyle;
				long data = 0;
				if(Connected)
				{
					int result;
					if (LayerBased)
					{
						result = WorkerImports.WrkrGetToolAttributeLong(NotateId, LayerId, (int)NotateXpressToolId.Stamp, EleAttLong.BACKSTYLE, out data);
					}
					else
					{
						result = WorkerImports.WrkrGetToolDefaultAttribute(NotateId, (int)NotateXpressToolId.Stamp, EleAttLong.BACKSTYLE, out data);
					}
					if(result != 0) ErrorHandler.HandleNotateError(result);
					// data is narrowed to int before the enum cast. The disconnected path below
					// returns the literal 0, which C# converts to the enum's zero value.
					tempBackStyle = (BackStyle) (int) data;
					return tempBackStyle;
				}
				else
				{
					ErrorHandler.HandleNotateError(NotateXpressResult.Error_ObjectNotConnected);
					return 0;
				}
			}
			set
			{
				if (Connected)
				{
					int result;
					if (LayerBased)
					{
						// The ulong cast sends the enum's numeric value, the same number the
						// getter casts back.
						result = WorkerImports.WrkrSetToolAttributeLong(NotateId, LayerId, (int)NotateXpressToolId.Stamp, EleAttLong.BACKSTYLE, (ulong) value);
					}
					else
					{
						result = WorkerImports.WrkrSetToolDefaultAttribute(NotateId, (int)NotateXpressToolId.Stamp, EleAttLong.BACKSTYLE, (ulong) value);
					}
					if(result != 0) ErrorHandler.HandleNotateError(result);
				}
				else
				{
					ErrorHandler.HandleNotateError(NotateXpressResult.Error_ObjectNotConnected);
				}
			}
		}

		/// <summary>
		/// Gets and Sets what back pattern the tool causes to appear behind stamps
		/// </summary>
		public HatchStyle HatchStyle
		{
			get
			{
				HatchStyle tempHatchStyle;
				long data = 0;
				if(Connected)
				{
					int result;
					if (LayerBased)
					{
						result = WorkerImports.WrkrGetToolAttributeLong(NotateId, LayerId, (int)NotateXpressToolId.Stamp, EleAttLong.HATCHSTYLE, out data);
					}
					else
					{
						result = WorkerImports.WrkrGetToolDefaultAttribute(NotateId, (int)NotateXpressToolId.Stamp, EleAttLong.HATCHSTYLE, out data);
					}
					if(result != 0) ErrorHandler.HandleNotateError(result);
					// Same narrowing and cast as BackStyle; the disconnected path again returns
					// the enum's zero value.
					tempHatchStyle = (HatchStyle) (int) data;
					return tempHatchStyle;
				}
				else
				{
					ErrorHandler.HandleNotateError(NotateXpressResult.Error_ObjectNotConnected);
					return 0;
				}
			}
			set
			{
				if (Connected)
				{
					int result;
					if (LayerBased)
					{
						result = WorkerImports.WrkrSetToolAttributeLong(NotateId, LayerId, (int)NotateXpressToolId.Stamp, EleAttLong.HATCHSTYLE, (ulong) value);
					}
					else
					{
						result = WorkerImports.WrkrSetToolDefaultAttribute(NotateId, (int)NotateXpressToolId.Stamp, EleAttLong.HATCHSTYLE, (ulong) value);
					}
					if(result != 0) ErrorHandler.HandleNotateError(result);
				}
				else
				{
					ErrorHandler.HandleNotateError(NotateXpressResult.Error_ObjectNotConnected);
				}
			}
		}

		/// <summary>
		/// Gets and Sets whether or not the this tool causes the stamp to automatically sized to the text
		/// </summary>
		public AutoSize AutoSize
		{
			get
			{
				AutoSize tempAutoSize;
				long data = 0;
				if(Connected)
				{
					int result;
					if (LayerBased)
					{
						result = WorkerImports.WrkrGetToolAttributeLong(NotateId, LayerId, (int)NotateXpressToolId.Stamp, EleAttLong.AUTOSIZE, out data);
					}
					else
					{
						result = WorkerImports.WrkrGetToolDefaultAttribute(NotateId, (int)NotateXpressToolId.Stamp, EleAttLong.AUTOSIZE, out data);
					}
					if(result != 0) ErrorHandler.HandleNotateError(result);
					tempAutoSize = (AutoSize) (int) data;
					return tempAutoSize;
				}
				else
				{
					ErrorHandler.HandleNotateError(NotateXpressResult.Error_ObjectNotConnected);
					// Unlike BackStyle and HatchStyle, the disconnected fallback here is named
					// explicitly as AutoSize.None.
					return AutoSize.None;
				}
			}
			set
			{
				if (Connected)
				{
					int result;
					if (LayerBased)
					{
						result = WorkerImports.WrkrSetToolAttributeLong(NotateId, LayerId, (int)NotateXpressToolId.Stamp, EleAttLong.AUTOSIZE, (ulong) value);
					}
					else
					{
						result = WorkerImports.WrkrSetToolDefaultAttribute(NotateId, (int)NotateXpressToolId.Stamp, EleAttLong.AUTOSIZE, (ulong) value);
					}
					if(result != 0) ErrorHandler.HandleNotateError(result);
				}
				else
				{
					ErrorHandler.HandleNotateError(NotateXpressResult.Error_ObjectNotConnected);
				}
			}
		}
	}
}
