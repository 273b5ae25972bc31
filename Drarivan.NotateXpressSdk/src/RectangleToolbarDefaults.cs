/*
 * Exposes the drawing defaults of the rectangle annotation tool as properties that read and write
 * the native worker library directly, with nothing cached in this class. Every accessor follows
 * the same path. It checks Connected, then uses LayerBased to choose between a layer-scoped tool
 * attribute addressed by NotateId and LayerId, or a tool default addressed by NotateId alone. Any
 * nonzero return code goes to ErrorHandler.HandleNotateError. Colors pass through ColorTranslator
 * as Win32 integers, and the enum and integer values pass through as plain numbers.
 */
using System.Drawing;

namespace Drarivan.NotateXpressSdk
{
	/// <summary>
	/// The defaults for user drawn rectangle annotations
	/// </summary>
	public class RectangleToolbarDefaults : Drarivan.NotateXpressSdk.BaseToolbarDefaults
	{
		/// <summary>
		/// Create a new RectangleToolbarDefaults instance
		/// </summary>
		public RectangleToolbarDefaults()
			: base() {}

		/// <summary>
		/// The width of the line used to draw the border of the rectangle in pixels
		/// </summary>
		public int PenWidth 
		{
			// Each get is a native round trip, so two reads can differ if the native default
			// changed in between. The out value starts at 0 so a defined number exists before the
			// call fills it.
			get 
			{
				long lValue = 0;
				if(Connected)
				{
					int iErr;
					// The layer-based call carries LayerId and changes the tool's attribute for
					// that layer only. The other call has no layer argument and works on the
					// default kept for the whole NotateId.
					if(LayerBased)
					{
						iErr = WorkerImports.WrkrGetToolAttributeLong(NotateId, LayerId, WorkerDefines.WRKR_TOOL_RECTANGLE, AttributeConstants.AttrPenWidth, out lValue);
					}
					else
					{
						iErr = WorkerImports.WrkrGetToolDefaultAttribute(NotateId, WorkerDefines.WRKR_TOOL_RECTANGLE, AttributeConstants.AttrPenWidth, out lValue);
					}
					// The error is reported after the call but before the return. If
					// HandleNotateError returns instead of throwing, the getter still returns
					// whatever lValue holds.
					if (iErr != 0)
					{
						ErrorHandler.HandleNotateError(iErr);
					}
					// The native value is 64-bit and is narrowed to int by an unchecked cast, so
					// only the low 32 bits reach the caller.
					return (int)lValue;
				}
				else
				{
					// When not connected, no native call is made. If HandleNotateError returns,
					// the width reads as 0.
					ErrorHandler.HandleNotateError(WorkerDefines.ERR_NOT_CONNECTED);
					return 0;
				}
			}
			set 
			{
				if(Connected)
				{
					int iErr;
					if(LayerBased)
					{
						// The int is widened to ulong without a range check, so a negative value
						// is sign-extended. For example, -1 becomes 18446744073709551615 before it
						// reaches the native setter.
						iErr = WorkerImports.WrkrSetToolAttributeLong(NotateId, LayerId, WorkerDefines.WRKR_TOOL_RECTANGLE, AttributeConstants.AttrPenWidth, (ulong)value);
					}
					else
					{
						iErr = WorkerImports.WrkrSetToolDefaultAttribute(NotateId, WorkerDefines.WRKR_TOOL_RECTANGLE, AttributeConstants.AttrPenWidth, (ulong)value);
					}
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
		}

		/// <summary>
		/// The color that the border of the rectangle is drawn with 
		/// </summary>
		public System.Drawing.Color PenColor
		{
			get 
			{
				// The color starts as Color.Black. That is the value returned on the not-connected
				// path if HandleNotateError returns.
				System.Drawing.Color Color = new Color();
				long win32Color = 0;
				Color = Color.Black;
				if(Connected)
				{
					int iErr;
					if(LayerBased)
					{
						iErr = WorkerImports.WrkrGetToolAttributeLong(NotateId, LayerId, WorkerDefines.WRKR_TOOL_RECTANGLE, AttributeConstants.AttrColor, out win32Color);
					}
					else
					{
						iErr = WorkerImports.WrkrGetToolDefaultAttribute(NotateId, WorkerDefines.WRKR_TOOL_RECTANGLE, AttributeConstants.AttrColor, out win32Color);
					}
					// The native value is a Win32 COLORREF with red in the low byte. For example,
					// FromArgb(10,20,30) is stored as 30*65536 + 20*256 + 10 = 1971210 and
					// converts back to R=10, G=20, B=30. The conversion runs before the error
					// check, so a failed call still yields whatever the out value held.
					Color = ColorTranslator.FromOle((int)win32Color);
					if(iErr != 0)
					{
						ErrorHandler.HandleNotateError(iErr);
					}
					return Color;
				}
				else
				{
					ErrorHandler.HandleNotateError(WorkerDefines.ERR_NOT_CONNECTED);
					return Color;
				}
			}
			set 
			{
				if(Connected)
				{
					int iErr;
					if(LayerBased)
					{
						// ColorTranslator.ToWin32 keeps only red, green and blue. Alpha is
						// dropped, so a translucent color reads back as fully opaque.
						iErr = WorkerImports.WrkrSetToolAttributeLong(NotateId, LayerId, WorkerDefines.WRKR_TOOL_RECTANGLE, AttributeConstants.AttrColor, (ulong)ColorTranslator.ToWin32(value));
					}
					else
					{
						iErr = WorkerImports.WrkrSetToolDefaultAttribute(NotateId, WorkerDefines.WRKR_TOOL_RECTANGLE, AttributeConstants.AttrColor, (ulong)ColorTranslator.ToWin32(value));
					}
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
		}

		/// <summary>
		/// The color that the inside of the rectangle is filled with 
		/// </summary>
		public System.Drawing.Color FillColor
		{
			get 
			{
				System.Drawing.Color Color = new Color();
				long win32Color = 0;
				// Same Black fallback and Win32 round trip as PenColor, but applied to the fill
				// attribute.
				Color = Color.Black;
				if(Connected)
				{
					int iErr;
					if(LayerBased)
					{
						iErr = WorkerImports.WrkrGetToolAttributeLong(NotateId, LayerId, WorkerDefines.WRKR_TOOL_RECTANGLE, AttributeConstants.AttrFillColor, out win32Color);
					}
					else
					{
						iErr = WorkerImports.WrkrGetToolDefaultAttribute(NotateId, WorkerDefines.WRKR_TOOL_RECTANGLE, AttributeConstants.AttrFillColor, out win32Color);
					}
					Color = ColorTranslator.FromOle((int)win32Color);
					if(iErr != 0)
					{
						ErrorHandler.HandleNotateError(iErr);
					}
					return Color;
				}
				else
				{
					ErrorHandler.HandleNotateError(WorkerDefines.ERR_NOT_CONNECTED);
					return Color;
				}
			}
			set 
			{
				if(Connected)
				{
					int iErr;
					if(LayerBased)
					{
						iErr = WorkerImports.WrkrSetToolAttributeLong(NotateId, LayerId, WorkerDefines.WRKR_TOOL_RECTANGLE, AttributeConstants.AttrFillColor, (ulong)ColorTranslator.ToWin32(value));
					}
					else
					{
						iErr = WorkerImports.WrkrSetToolDefaultAttribute(NotateId, WorkerDefines.WRKR_TOOL_RECTANGLE, AttributeConstants.AttrFillColor, (ulong)ColorTranslator.ToWin32(value));
					}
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
		}

		/// <summary>
		/// The Background color(s) and style of rectangle objects.
		/// </summary>
		public BackStyle BackStyle
		{
			get 
			{
				BackStyle lValue;
				// The raw value is read into a long and cast to the enum only after the error
				// check.
				long lTempValue=0;
				if(Connected)
				{
					int iErr;
					if(LayerBased)
					{
						iErr = WorkerImports.WrkrGetToolAttributeLong(NotateId, LayerId, WorkerDefines.WRKR_TOOL_RECTANGLE, AttributeConstants.AttrBackStyle, out lTempValue);
					}
					else
					{
						iErr = WorkerImports.WrkrGetToolDefaultAttribute(NotateId, WorkerDefines.WRKR_TOOL_RECTANGLE, AttributeConstants.AttrBackStyle, out lTempValue);
					}
					if(iErr != 0)
					{
						ErrorHandler.HandleNotateError(iErr);
					}
					// Casting through int to BackStyle does not check the value, so a number with
					// no matching member is returned as an undefined enum value instead of
					// failing.
					lValue = (BackStyle)(int)lTempValue;
					return lValue;
				}
				else
				{
					ErrorHandler.HandleNotateError(WorkerDefines.ERR_NOT_CONNECTED);
					// The literal 0 converts to the BackStyle member whose value is zero, if one
					// is defined.
					return 0;
				}
			}
			set 
			{
				if(Connected)
				{
					int iErr;
					if(LayerBased)
					{
						// The enum goes out as its underlying int, widened to ulong.
						iErr = WorkerImports.WrkrSetToolAttributeLong(NotateId, LayerId, WorkerDefines.WRKR_TOOL_RECTANGLE, AttributeConstants.AttrBackStyle, (ulong)(int)value);
					}
					else
					{
						iErr = WorkerImports.WrkrSetToolDefaultAttribute(NotateId, WorkerDefines.WRKR_TOOL_RECTANGLE, AttributeConstants.AttrBackStyle, (ulong)(int)value);
					}		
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
		}

		/// <summary>
		/// The style of hash-marked pattern that is drawn within a rectangle
		/// </summary>
		public HatchStyle HatchStyle
		{
			get 
			{
				HatchStyle lValue;
				long lTempValue = 0;
				if(Connected)
				{
					int iErr;
					if(LayerBased)
					{
						iErr = WorkerImports.WrkrGetToolAttributeLong(NotateId, LayerId, WorkerDefines.WRKR_TOOL_RECTANGLE, AttributeConstants.AttrHatchStyle, out lTempValue);
					}
					else
					{
						iErr = WorkerImports.WrkrGetToolDefaultAttribute(NotateId, WorkerDefines.WRKR_TOOL_RECTANGLE, AttributeConstants.AttrHatchStyle, out lTempValue);
					}
					if(iErr != 0)
					{
						ErrorHandler.HandleNotateError(iErr);
					}
					// As with BackStyle, any native number is accepted as a HatchStyle without
					// checking.
					lValue = (HatchStyle)(int)lTempValue;
					return lValue;
				}
				else
				{
					ErrorHandler.HandleNotateError(WorkerDefines.ERR_NOT_CONNECTED);
					return 0;
				}
			}
			set 
			{
				if(Connected)
				{
					int iErr;
					if(LayerBased)
					{
						iErr = WorkerImports.WrkrSetToolAttributeLong(NotateId, LayerId, WorkerDefines.WRKR_TOOL_RECTANGLE, AttributeConstants.AttrHatchStyle, (ulong)(int)value);
					}
					else
					{
						iErr = WorkerImports.WrkrSetToolDefaultAttribute(NotateId, WorkerDefines.WRKR_TOOL_RECTANGLE, AttributeConstants.AttrHatchStyle, (ulong)(int)value);
					}	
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
		}

		/// <summary>
		/// The color that the hatch pattern is drawn wiith
		/// </summary>
		public System.Drawing.Color HatchColor
		{
			get 
			{
				System.Drawing.Color Color = new Color();
				long win32Color = 0;
				Color = Color.Black;
				if(Connected)
				{
					int iErr;
					if(LayerBased)
					{
						iErr = WorkerImports.WrkrGetToolAttributeLong(NotateId, LayerId, WorkerDefines.WRKR_TOOL_RECTANGLE, AttributeConstants.AttrHatchColor, out win32Color);
					}
					else
					{
						iErr = WorkerImports.WrkrGetToolDefaultAttribute(NotateId, WorkerDefines.WRKR_TOOL_RECTANGLE, AttributeConstants.AttrHatchColor, out win32Color);
					}
					// Same Win32 color round trip as PenColor, applied to the hatch color
					// attribute.
					Color = ColorTranslator.FromOle((int)win32Color);
					if(iErr != 0)
					{
						ErrorHandler.HandleNotateError(iErr);
					}
					return Color;
				}
				else
				{
					ErrorHandler.HandleNotateError(WorkerDefines.ERR_NOT_CONNECTED);
					return Color;
				}
			}
			set 
			{
				if(Connected)
				{
					int iErr;
					if(LayerBased)
					{
						iErr = WorkerImports.WrkrSetToolAttributeLong(NotateId, LayerId, WorkerDefines.WRKR_TOOL_RECTANGLE, AttributeConstants.AttrHatchColor, (ulong)ColorTranslator.ToWin32(value));
					}
					else
					{
						iErr = WorkerImports.WrkrSetToolDefaultAttribute(NotateId, WorkerDefines.WRKR_TOOL_RECTANGLE, AttributeConstants.AttrHatchColor, (ulong)ColorTranslator.ToWin32(value));
					}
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
		}

		/// <summary>
		/// Whether redactions that are part of this tool are hidden or outlined
		/// </summary>
		public bool HighlightFill 
		{
			get 
			{
				bool bValue = false;
				if(Connected)
				{
					int iErr;
					if(LayerBased)
					{
						// Boolean attributes use separate Bool entry points for both the layer and
						// default cases, so no numeric conversion is involved.
						iErr = WorkerImports.WrkrGetToolAttributeBool(NotateId, LayerId, WorkerDefines.WRKR_TOOL_RECTANGLE, AttributeConstants.AttrHighlightFill, out bValue);
					}
					else
					{
						iErr = WorkerImports.WrkrGetToolDefaultAttributeBool(NotateId, WorkerDefines.WRKR_TOOL_RECTANGLE, AttributeConstants.AttrHighlightFill, out bValue);
					}
					if(iErr != 0)
					{
						ErrorHandler.HandleNotateError(iErr);
					}
					return bValue;
				}
				else
				{
					ErrorHandler.HandleNotateError(WorkerDefines.ERR_NOT_CONNECTED);
					// When not connected, false is returned if HandleNotateError returns.
					return false;
				}
			}
			set 
			{
				if(Connected)
				{
					int iErr;
					if(LayerBased)
					{
						iErr = WorkerImports.WrkrSetToolAttributeBool(NotateId, LayerId, WorkerDefines.WRKR_TOOL_RECTANGLE, AttributeConstants.AttrHighlightFill, value);
					}
					else
					{
						iErr = WorkerImports.WrkrSetToolDefaultAttributeBool(NotateId, WorkerDefines.WRKR_TOOL_RECTANGLE, AttributeConstants.AttrHighlightFill, value);
					}	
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
		}

		/// <summary>
		/// Whether events are generated during the creation of this object
		/// </summary>
		public bool UserDraw 
		{
			get 
			{
				bool bValue = false;
				if(Connected)
				{
					int iErr;
					if(LayerBased)
					{
						// Same layer-or-default dispatch as HighlightFill, applied to the UserDraw
						// attribute.
						iErr = WorkerImports.WrkrGetToolAttributeBool(NotateId, LayerId, WorkerDefines.WRKR_TOOL_RECTANGLE, AttributeConstants.AttrUserDraw, out bValue);
					}
					else
					{
						iErr = WorkerImports.WrkrGetToolDefaultAttributeBool(NotateId, WorkerDefines.WRKR_TOOL_RECTANGLE, AttributeConstants.AttrUserDraw, out bValue);
					}
					if(iErr != 0)
					{
						ErrorHandler.HandleNotateError(iErr);
					}
					return bValue;
				}
				else
				{
					ErrorHandler.HandleNotateError(WorkerDefines.ERR_NOT_CONNECTED);
					return false;
				}
			}
			set 
			{
				if(Connected)
				{
					int iErr;
					if(LayerBased)
					{
						// Setting this flag changes the tool's setting for annotations drawn
						// later, not any existing element.
						iErr = WorkerImports.WrkrSetToolAttributeBool(NotateId, LayerId, WorkerDefines.WRKR_TOOL_RECTANGLE, AttributeConstants.AttrUserDraw, value);
					}
					else
					{
						iErr = WorkerImports.WrkrSetToolDefaultAttributeBool(NotateId, WorkerDefines.WRKR_TOOL_RECTANGLE, AttributeConstants.AttrUserDraw, value);
					}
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
		}
	}
}
