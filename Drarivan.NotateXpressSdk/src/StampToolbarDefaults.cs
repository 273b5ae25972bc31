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
				long data = 0;
				if(Connected)
				{
					int result;
					if (LayerBased)
					{
						result = WorkerImports.WrkrGetToolAttributeLong(NotateId, LayerId, 4104, 5, out data);
					}
					else
					{
						result = WorkerImports.WrkrGetToolDefaultAttribute(NotateId, 4104, 5, out data);
					}
					if(result != 0) ErrorHandler.HandleNotateError(result);
					return (int) data;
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
					result = WorkerImports.WrkrSetToolAttributeLong(NotateId, LayerId, 4104, 5, (ulong) value);
				}
				else
				{
					result = WorkerImports.WrkrSetToolDefaultAttribute(NotateId, 4104, 5, (ulong) value);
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
						result = WorkerImports.WrkrGetToolAttributeLong(NotateId, LayerId, 4104, 28, out data);
					}
					else
					{
						result = WorkerImports.WrkrGetToolDefaultAttribute(NotateId, 4104, 28, out data);
					}
					if(result != 0) ErrorHandler.HandleNotateError(result);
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
						result = WorkerImports.WrkrSetToolAttributeLong(NotateId, LayerId, 4104, 28, (ulong) value);
					}
					else
					{
						result = WorkerImports.WrkrSetToolDefaultAttribute(NotateId, 4104, 28, (ulong) value);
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
				String data = "";
				if(Connected)
				{
					int result;
					if (LayerBased)
					{
						result = WorkerImports.WrkrGetToolAttributeString(NotateId, LayerId, 4104, 10, ref data);
					}
					else
					{
						result = WorkerImports.WrkrGetToolDefaultAttributeString(NotateId, 4104, 10, ref data);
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
						result = WorkerImports.WrkrSetToolAttributeString(NotateId, LayerId, 4104, 10, value);
					}
					else
					{
						result = WorkerImports.WrkrSetToolDefaultAttributeString(NotateId, 4104, 10, value);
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
				System.Drawing.Font clonedFont = new System.Drawing.Font("Courier New", 12);
				if(Connected)
				{
					if (LayerBased)
					{
						result = WorkerImports.WrkrGetLayerFont(NotateId, LayerId, 4104, out hfont);
					}
					else
					{
						result = WorkerImports.WrkrGetDefaultStampFont(NotateId, out hfont);
					}
					if(result != 0) ErrorHandler.HandleNotateError(result);
					clonedFont.Dispose();
					clonedFont = HelperNX.FontFromHfont(hfont);
					WorkerImports.DeleteObject(hfont);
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
					throw new System.ArgumentNullException("value", "TextFont");
				}
				
				if (Connected)
				{
					int result;
					if (LayerBased)
					{
						System.IntPtr hfont = value.ToHfont();
						result = WorkerImports.WrkrSetLayerFont(NotateId, LayerId, 4104, hfont);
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
				bool data = false;
				if(Connected)
				{
					int result;
					if (LayerBased)
					{
						result = WorkerImports.WrkrGetToolAttributeBool(NotateId, LayerId, 4104, 8, out data);
					}
					else
					{
						result = WorkerImports.WrkrGetToolDefaultAttributeBool(NotateId, 4104, 8, out data);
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
						result = WorkerImports.WrkrSetToolAttributeBool(NotateId, LayerId, 4104, 8, value);
					}
					else
					{
						result = WorkerImports.WrkrSetToolDefaultAttributeBool(NotateId, 4104, 8, value);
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
				Color tempColor = new Color();
				long data = 0;
				tempColor = Color.Black;
				if(Connected)
				{
					int result;
					if (LayerBased)
					{
						result = WorkerImports.WrkrGetToolAttributeLong(NotateId, LayerId, 4104, 1, out data);
					}
					else
					{
						result = WorkerImports.WrkrGetToolDefaultAttribute(NotateId, 4104, 1, out data);
					}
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
						result = WorkerImports.WrkrSetToolAttributeLong(NotateId, LayerId, 4104, 1, (ulong) System.Drawing.ColorTranslator.ToWin32(value));
					}
					else
					{
						result = WorkerImports.WrkrSetToolDefaultAttribute(NotateId, 4104, 1, (ulong) System.Drawing.ColorTranslator.ToWin32(value));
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
						result = WorkerImports.WrkrGetToolAttributeLong(NotateId, LayerId, 4104, 2, out data);
					}
					else
					{
						result = WorkerImports.WrkrGetToolDefaultAttribute(NotateId, 4104, 2, out data);
					}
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
						result = WorkerImports.WrkrSetToolAttributeLong(NotateId, LayerId, 4104, 2, (ulong) System.Drawing.ColorTranslator.ToWin32(value));
					}
					else
					{
						result = WorkerImports.WrkrSetToolDefaultAttribute(NotateId, 4104, 2, (ulong) System.Drawing.ColorTranslator.ToWin32(value));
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
						result = WorkerImports.WrkrGetToolAttributeLong(NotateId, LayerId, 4104, 3, out data);
					}
					else
					{
						result = WorkerImports.WrkrGetToolDefaultAttribute(NotateId, 4104, 3, out data);
					}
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
						result = WorkerImports.WrkrSetToolAttributeLong(NotateId, LayerId, 4104, 3, (ulong) System.Drawing.ColorTranslator.ToWin32(value));
					}
					else
					{
						result = WorkerImports.WrkrSetToolDefaultAttribute(NotateId, 4104, 3, (ulong) System.Drawing.ColorTranslator.ToWin32(value));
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
						result = WorkerImports.WrkrGetToolAttributeLong(NotateId, LayerId, 4104, 39, out data);
					}
					else
					{
						result = WorkerImports.WrkrGetToolDefaultAttribute(NotateId, 4104, 39, out data);
					}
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
						result = WorkerImports.WrkrSetToolAttributeLong(NotateId, LayerId, 4104, 39, (ulong) System.Drawing.ColorTranslator.ToWin32(value));
					}
					else
					{
						result = WorkerImports.WrkrSetToolDefaultAttribute(NotateId, 4104, 39, (ulong) System.Drawing.ColorTranslator.ToWin32(value));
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
						result = WorkerImports.WrkrGetToolAttributeLong(NotateId, LayerId, 4104, 16, out data);
					}
					else
					{
						result = WorkerImports.WrkrGetToolDefaultAttribute(NotateId, 4104, 16, out data);
					}
					if(result != 0) ErrorHandler.HandleNotateError(result);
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
						result = WorkerImports.WrkrSetToolAttributeLong(NotateId, LayerId, 4104, 16, (ulong) value);
					}
					else
					{
						result = WorkerImports.WrkrSetToolDefaultAttribute(NotateId, 4104, 16, (ulong) value);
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
						result = WorkerImports.WrkrGetToolAttributeLong(NotateId, LayerId, 4104, 38, out data);
					}
					else
					{
						result = WorkerImports.WrkrGetToolDefaultAttribute(NotateId, 4104, 38, out data);
					}
					if(result != 0) ErrorHandler.HandleNotateError(result);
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
						result = WorkerImports.WrkrSetToolAttributeLong(NotateId, LayerId, 4104, 38, (ulong) value);
					}
					else
					{
						result = WorkerImports.WrkrSetToolDefaultAttribute(NotateId, 4104, 38, (ulong) value);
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
						result = WorkerImports.WrkrGetToolAttributeLong(NotateId, LayerId, 4104, 20, out data);
					}
					else
					{
						result = WorkerImports.WrkrGetToolDefaultAttribute(NotateId, 4104, 20, out data);
					}
					if(result != 0) ErrorHandler.HandleNotateError(result);
					tempAutoSize = (AutoSize) (int) data;
					return tempAutoSize;
				}
				else
				{
					ErrorHandler.HandleNotateError(NotateXpressResult.Error_ObjectNotConnected);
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
						result = WorkerImports.WrkrSetToolAttributeLong(NotateId, LayerId, 4104, 20, (ulong) value);
					}
					else
					{
						result = WorkerImports.WrkrSetToolDefaultAttribute(NotateId, 4104, 20, (ulong) value);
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
