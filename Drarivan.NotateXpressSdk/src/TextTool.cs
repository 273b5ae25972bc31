/*
 * Represents a text annotation element and keeps each of its attributes (pen, text, font, colors,
 * styles, sizing, justification, type) in a local field. While NotateId is zero, setters only
 * update these fields and getters return them. Once NotateId is set, each getter reads the value
 * from the native worker into its field, and each setter writes to the field first and then to the
 * native object. SetSpecificElement sends every field in one pass to an element named by a handle
 * the caller passes in. The font field carries an ownership flag, so the setters, getters and
 * Dispose release only fonts this class created.
 */
using System;
using System.Drawing;
namespace Drarivan.NotateXpressSdk
{
	public class TextTool : Drarivan.NotateXpressSdk.Element, System.IDisposable
	{
		/// <summary>
		/// Field initializers run before this body, so the four color fields hold an empty Color
		/// until these lines replace them. A TextTool whose setters are never called therefore
		/// sends these colors from SetSpecificElement, for example Black as the text color and
		/// White as the back color.
		/// </summary>
		public TextTool() : base()
		{
			lclPenColor = Color.FromArgb(0x00ff, 0x0010, 0x00ff);
			lclTextColor = Color.Black;
			lclBackColor = Color.White;
			lclHatchColor = Color.Black;
		}
		/// <summary>
		/// Sends every cached attribute to the element ElementId under the given internalNotateId,
		/// using that parameter rather than NotateId or LayerId. It reads the fields directly and
		/// not the properties, so no native read-back happens here. Each call returns a status, and
		/// any nonzero status goes to ErrorHandler.HandleNotateError; if that handler returns, the
		/// remaining attributes are still sent.
		/// </summary>
		protected internal override void SetSpecificElement(IntPtr internalNotateId)
		{
			int tempInt32;
			IntPtr tempIntPtr;

			// lclPenWidth is a long and is cast to ulong here, while the other long attributes
			// below are cast to uint.
			tempInt32 = WorkerImports.WrkrPrgSetElementAttributeLong(internalNotateId, ElementId, EleAttLong.PENWIDTH, (ulong)lclPenWidth);
			
			if(tempInt32 != 0)
			{
				ErrorHandler.HandleNotateError(tempInt32);
			}

			tempInt32 = WorkerImports.WrkrPrgSetElementAttributeLong(internalNotateId, ElementId, EleAttLong.TEXTORIENTATION, (uint)lclTextOrientation);

			if(tempInt32 != 0)
			{
				ErrorHandler.HandleNotateError(tempInt32);
			}

			tempInt32 = WorkerImports.WrkrPrgSetElementAttributeString(internalNotateId, ElementId, EleAttString.DISPLAYTEXT, lclText);

			if(tempInt32 != 0)
			{
				ErrorHandler.HandleNotateError(tempInt32);
			}

			// ToHfont creates a GDI font handle for the native call. DeleteObject frees it
			// straight after the call and before the status check, so the handle is released even
			// when the error handler is reached.
			tempIntPtr = lclLogFont.ToHfont();
			tempInt32 = WorkerImports.WrkrElementSetFont(internalNotateId, ElementId, tempIntPtr);
			WorkerImports.DeleteObject(tempIntPtr);

			if(tempInt32 != 0)
			{
				ErrorHandler.HandleNotateError(tempInt32);
			}

			tempInt32 = WorkerImports.WrkrPrgSetElementAttributeBool(internalNotateId, ElementId, EleAttBool.HIGHLIGHTBACKGROUND, lclHighlightBack);

			if(tempInt32 != 0)
			{
				ErrorHandler.HandleNotateError(tempInt32);
			}

			tempInt32 = WorkerImports.WrkrPrgSetElementAttributeBool(internalNotateId, ElementId, EleAttBool.TMSNOTE, lclTMSNote);

			if(tempInt32 != 0)
			{
				ErrorHandler.HandleNotateError(tempInt32);
			}

			tempInt32 = WorkerImports.WrkrPrgSetElementAttributeBool(internalNotateId, ElementId, EleAttBool.LOCKED, lclTextLocked);

			if(tempInt32 != 0)
			{
				ErrorHandler.HandleNotateError(tempInt32);
			}

			// ColorTranslator.ToWin32 packs a Color as 0x00BBGGRR and drops alpha. For example,
			// White becomes 0x00FFFFFF and pure red (255, 0, 0) becomes 0x000000FF.
			tempInt32 = WorkerImports.WrkrPrgSetElementAttributeLong(internalNotateId, ElementId, EleAttLong.PENCOLOR, (uint)ColorTranslator.ToWin32(lclPenColor));

			if(tempInt32!=0)
			{
				ErrorHandler.HandleNotateError(tempInt32);
			}

			tempInt32 = WorkerImports.WrkrPrgSetElementAttributeLong(internalNotateId, ElementId, EleAttLong.TEXTCOLOR, (uint)ColorTranslator.ToWin32(lclTextColor));

			if(tempInt32 != 0)
			{
				ErrorHandler.HandleNotateError(tempInt32);
			}

			tempInt32 = WorkerImports.WrkrPrgSetElementAttributeLong(internalNotateId, ElementId, EleAttLong.BACKCOLOR, (uint)ColorTranslator.ToWin32(lclBackColor));

			if(tempInt32 != 0)
			{
				ErrorHandler.HandleNotateError(tempInt32);
			}

			tempInt32 = WorkerImports.WrkrPrgSetElementAttributeLong(internalNotateId, ElementId, EleAttLong.HATCHCOLOR, (uint)ColorTranslator.ToWin32(lclHatchColor));

			if(tempInt32 != 0)
			{
				ErrorHandler.HandleNotateError(tempInt32);
			}

			// The enum-backed attributes from here down are sent as their underlying integer
			// values cast to uint.
			tempInt32 = WorkerImports.WrkrPrgSetElementAttributeLong(internalNotateId, ElementId, EleAttLong.BACKSTYLE, (uint)lclBackStyle);

			if(tempInt32 != 0)
			{
				ErrorHandler.HandleNotateError(tempInt32);
			}

			tempInt32 = WorkerImports.WrkrPrgSetElementAttributeLong(internalNotateId, ElementId, EleAttLong.HATCHSTYLE, (uint)lclHatchStyle);

			if(tempInt32 != 0)
			{
				ErrorHandler.HandleNotateError(tempInt32);
			}

			tempInt32 = WorkerImports.WrkrPrgSetElementAttributeLong(internalNotateId, ElementId, EleAttLong.AUTOSIZE, (uint)lclAutoSize);

			if(tempInt32 != 0)
			{
				ErrorHandler.HandleNotateError(tempInt32);
			}

			tempInt32 = WorkerImports.WrkrPrgSetElementAttributeLong(internalNotateId, ElementId, EleAttLong.TEXTJUSTIFY, (uint)lclTextJustify);

			if(tempInt32!=0)
			{
				ErrorHandler.HandleNotateError(tempInt32);
			}

			tempInt32 = WorkerImports.WrkrPrgSetElementAttributeLong(internalNotateId, ElementId, EleAttLong.WANGTYPE, (uint)lclWangType);

			if(tempInt32 != 0)
			{
				ErrorHandler.HandleNotateError(tempInt32);
			}
		}

#region EleAtt.PENWIDTH
		// START EleAtt.PENWIDTH {C6257235-6C36-46fb-8671-D42A5E8BCCC8}
		private long lclPenWidth;
		/// <summary>
		/// Stored as long but exposed as int. The setter widens the value to long, and the getter
		/// narrows the stored long back to int.
		/// </summary>
		public int PenWidth
		{
			get
			{
				int tempI32;

				if(NotateId != IntPtr.Zero)
				{
					// The out argument writes the native value straight into the cache, so the
					// cache reflects the native object after every read while a NotateId exists.
					tempI32 = WorkerImports.WrkrGetObjectAttributeLong(NotateId, LayerId, ElementId, EleAttLong.PENWIDTH, out lclPenWidth);

					if(tempI32 != 0)
					{
						ErrorHandler.HandleNotateError(tempI32);
					}
				}
				// With no NotateId, this returns the last value set, or 0 if nothing was set. The
				// int cast keeps only the low 32 bits of the stored long.
				return (int)lclPenWidth;
			}
			set
			{
				// The value is cached before the NotateId check, so a width set before the element
				// is attached is kept for SetSpecificElement.
				lclPenWidth = value;
				if(NotateId != IntPtr.Zero)
				{
					int tempI32;
					tempI32 = WorkerImports.WrkrSetObjectAttributeLong(NotateId, LayerId, ElementId, EleAttLong.PENWIDTH, value);

					if(tempI32 != 0)
					{
						ErrorHandler.HandleNotateError(tempI32);
					}
				}
			}
		}
		// END EleAtt.PENWIDTH {C6257235-6C36-46fb-8671-D42A5E8BCCC8}
#endregion EleAtt.PENWIDTH
#region EleAtt.TEXTORIENTATION
		// START EleAtt.TEXTORIENTATION {17033201-057C-4535-B4D7-5809540820BD}
private TextOrientation lclTextOrientation = TextOrientation.Horizontal;
		public TextOrientation TextOrientation
		{
			get
			{
				// tempInt64 starts as the cached value so that, with no NotateId, the cast below
				// hands the cache back unchanged.
				long tempInt64 = (int)lclTextOrientation;
				if(NotateId != IntPtr.Zero)
				{
					int tempI32;

					tempInt64 = (int)lclTextOrientation;
					tempI32 = WorkerImports.WrkrGetObjectAttributeLong(NotateId, LayerId, ElementId, EleAttLong.TEXTORIENTATION, out tempInt64);
					if(tempI32 != 0)
					{
						ErrorHandler.HandleNotateError(tempI32);
					}
				}
				// The result goes back into the cache on both paths. The enum cast does not
				// validate, so a native number with no named member still becomes a
				// TextOrientation value.
				lclTextOrientation =  (TextOrientation)(int)tempInt64;
				return lclTextOrientation;
			}
			set
			{
				lclTextOrientation = value;
				if(NotateId != IntPtr.Zero)
				{
					int tempI32;
					// The enum is sent as its int value; the matching attribute in
					// SetSpecificElement is cast to uint instead.
					tempI32 = WorkerImports.WrkrSetObjectAttributeLong(NotateId, LayerId, ElementId, EleAttLong.TEXTORIENTATION, (int)value);

					if(tempI32 != 0)
					{
						ErrorHandler.HandleNotateError(tempI32);
					}
				}
			}
		}
		// END EleAtt.TEXTORIENTATION {17033201-057C-4535-B4D7-5809540820BD}
#endregion EleAtt.TEXTORIENTATION
#region EleAtt.DISPLAYTEXT
		// START EleAtt.DISPLAYTEXT {B0F56112-8D60-4ef7-9470-2C0DB49F1C26}
private string lclText="";
		public string Text
		{
			get
			{
				if(NotateId != IntPtr.Zero)
				{
					int tempI32;
					// The native string is written directly into lclText through the out argument,
					// replacing the cached text.
					tempI32 = WorkerImports.WrkrGetObjectAttributeString(NotateId, LayerId, ElementId, EleAttString.DISPLAYTEXT, out lclText);

					if(tempI32 != 0)
					{
						ErrorHandler.HandleNotateError(tempI32);
					}
				}
				return lclText;
			}
			set
			{
				lclText = value;
				if(NotateId != IntPtr.Zero)
				{
					int tempI32;
					tempI32 = WorkerImports.WrkrSetObjectAttributeString(NotateId, LayerId, ElementId, EleAttString.DISPLAYTEXT, value);

					if(tempI32 != 0)
					{
						ErrorHandler.HandleNotateError(tempI32);
					}
				}
			}
		}
		// END EleAtt.DISPLAYTEXT {B0F56112-8D60-4ef7-9470-2C0DB49F1C26}
#endregion EleAtt.DISPLAYTEXT
#region EleAtt.FONT
		private Font lclLogFont = new Font("Times New Roman", 15);
		/// <summary>
		/// True when this class created lclLogFont and must dispose it on replacement or in
		/// Dispose. False when the font came from a caller through the setter, and then this class
		/// never disposes it. It starts true because the default Times New Roman 15 font is created
		/// here.
		/// </summary>
		private bool lclIsLogFontNotateCreated = true;
		/// <summary>
		/// Gets or sets the TextFont attribute of the TextTool element.
		/// </summary>
		public Font TextFont
		{
			get
			{
				if(NotateId != IntPtr.Zero)
				{
					int tempI32 = 0;
					IntPtr tempIntPtr;
					// The unit of the current font is remembered so the font read back from the
					// native object can be compared with it.
					GraphicsUnit originalUnit = lclLogFont.Unit;
					Font disposeMe = null;

					// tempIntPtr receives a native font handle, which this getter must free with
					// DeleteObject further down.
					tempI32 = WorkerImports.WrkrPrgGetItemFont(NotateId, LayerId, ElementId, out tempIntPtr);
					if(tempI32 != 0)
					{
						ErrorHandler.HandleNotateError(tempI32);
					}
					Font tempFont = HelperNX.FontFromHfont(tempIntPtr);
					// The old font is only marked for disposal here and is not disposed yet, so
					// lclLogFont always refers to a live Font while it is being replaced. A
					// caller-supplied font, flagged false, is never marked.
					if(lclIsLogFontNotateCreated)
					{
						disposeMe = lclLogFont;
					}
					// When the units match, the returned Font becomes the cache as it is.
					// Otherwise a point-based copy is built from SizeInPoints so the visible size
					// stays the same, and the intermediate Font is disposed.
					if(tempFont.Unit == originalUnit)
					{
						lclLogFont = tempFont;
					}
					else
					{
						// We've got a Font that we're not sure we can Dispose, since it
						// doesn't use the expected units (because we've crossed the native boundary).
						lclLogFont = new Font(tempFont.Name, tempFont.SizeInPoints,
							tempFont.Style, GraphicsUnit.Point, tempFont.GdiCharSet,
							tempFont.GdiVerticalFont);
						tempFont.Dispose();
					}
					// Both branches leave a Font this class created in the cache, so ownership is
					// set to true even if the previous font was a caller's.
					lclIsLogFontNotateCreated = true;
					// The native handle is freed once a managed Font has been taken from it.
					// Nothing below uses tempIntPtr again.
					WorkerImports.DeleteObject(tempIntPtr);

					// The previous owned font is disposed last. Any Font returned by an earlier
					// get of TextFont is this same object, so such a Font is disposed on the next
					// read.
					if(disposeMe != null)
					{
						disposeMe.Dispose();
						disposeMe = null;
					}
				}
				return lclLogFont;
			}
			set
			{
				Font disposeMe = null;
				// A null font throws before any field changes, so the cache and the ownership flag
				// stay as they were.
				if(value == null)
				{
					throw new ArgumentNullException("value", "TextFont");
				}
				if(lclIsLogFontNotateCreated)
				{
					disposeMe = lclLogFont;
				}
				// The caller's Font is stored by reference and flagged as not owned. The caller
				// keeps responsibility for it and must not dispose it while it is the cache.
				lclLogFont = value;
				lclIsLogFontNotateCreated = false;
				// A font this class created is disposed only after the new one is stored, so
				// lclLogFont never points at a disposed font.
				if(disposeMe != null)
				{
					disposeMe.Dispose();
					disposeMe = null;
				}
				if(NotateId != IntPtr.Zero)
				{
					int tempI32;
					IntPtr tempIntPtr;
					// The same create, send, delete pattern as in SetSpecificElement. The handle
					// is freed before the status check.
					tempIntPtr = lclLogFont.ToHfont();
					tempI32 = WorkerImports.WrkrPrgSetItemFont(NotateId, LayerId, ElementId, tempIntPtr);
					WorkerImports.DeleteObject(tempIntPtr);

					if(tempI32 != 0)
					{
						ErrorHandler.HandleNotateError(tempI32);
					}
				}
			}
		}
		// END EleAtt.FONT {FAA5A1E1-A23F-428b-9B33-1A4E6FB2BDE5}
#endregion EleAtt.FONT
#region EleAtt.HIGHLIGHTBACKGROUND
		// START EleAtt.HIGHLIGHTBACKGROUND {4DF827D6-B504-432e-A894-D6E3C9806AC2}
private bool lclHighlightBack;
		public bool HighlightBack
		{
			get
			{
				if(NotateId != IntPtr.Zero)
				{
					int tempI32;
					// The native boolean is written straight into the cache through the out
					// argument. TMSNote and TextLocked below follow the same read and write
					// pattern.
					tempI32 = WorkerImports.WrkrGetObjectAttributeBool(NotateId, LayerId, ElementId, EleAttBool.HIGHLIGHTBACKGROUND, out lclHighlightBack);

					if(tempI32 != 0)
					{
						ErrorHandler.HandleNotateError(tempI32);
					}
				}
				return lclHighlightBack;
			}
			set
			{
				// Cached first, so a value set before the element is attached still reaches the
				// native object through SetSpecificElement.
				lclHighlightBack = value;
				if(NotateId != IntPtr.Zero)
				{
					int tempI32;
					tempI32 = WorkerImports.WrkrSetObjectAttributeBool(NotateId, LayerId, ElementId, EleAttBool.HIGHLIGHTBACKGROUND, value);

					if(tempI32 != 0)
					{
						ErrorHandler.HandleNotateError(tempI32);
					}
				}
			}
		}
		// END EleAtt.HIGHLIGHTBACKGROUND {4DF827D6-B504-432e-A894-D6E3C9806AC2}
#endregion EleAtt.HIGHLIGHTBACKGROUND
#region EleAtt.TMSNOTE
		// START EleAtt.TMSNOTE {3CB865F7-39FD-43fc-A9E7-39C4320FCA13}
private bool lclTMSNote;
		public bool TMSNote
		{
			get
			{
				if(NotateId != IntPtr.Zero)
				{
					int tempI32;
					tempI32 = WorkerImports.WrkrGetObjectAttributeBool(NotateId, LayerId, ElementId, EleAttBool.TMSNOTE, out lclTMSNote);

					if(tempI32 != 0)
					{
						ErrorHandler.HandleNotateError(tempI32);
					}
				}
				return lclTMSNote;
			}
			set
			{
				lclTMSNote = value;
				if(NotateId != IntPtr.Zero)
				{
					int tempI32;
					tempI32 = WorkerImports.WrkrSetObjectAttributeBool(NotateId, LayerId, ElementId, EleAttBool.TMSNOTE, value);

					if(tempI32 != 0)
					{
						ErrorHandler.HandleNotateError(tempI32);
					}
				}
			}
		}
		// END EleAtt.TMSNOTE {3CB865F7-39FD-43fc-A9E7-39C4320FCA13}
#endregion EleAtt.TMSNOTE
#region EleAtt.LOCKED
		// START EleAtt.LOCKED {D6F2D96A-9D73-43d3-BEA9-E62343811AB0}
private bool lclTextLocked;
		public bool TextLocked
		{
			get
			{
				if(NotateId != IntPtr.Zero)
				{
					int tempI32;
					tempI32 = WorkerImports.WrkrGetObjectAttributeBool(NotateId, LayerId, ElementId, EleAttBool.LOCKED, out lclTextLocked);

					if(tempI32 != 0)
					{
						ErrorHandler.HandleNotateError(tempI32);
					}
				}
				return lclTextLocked;
			}
			set
			{
				lclTextLocked = value;
				if(NotateId != IntPtr.Zero)
				{
					int tempI32;
					tempI32 = WorkerImports.WrkrSetObjectAttributeBool(NotateId, LayerId, ElementId, EleAttBool.LOCKED, value);

					if(tempI32 != 0)
					{
						ErrorHandler.HandleNotateError(tempI32);
					}
				}
			}
		}
		// END EleAtt.LOCKED {D6F2D96A-9D73-43d3-BEA9-E62343811AB0}
#endregion EleAtt.LOCKED
#region EleAtt.PENCOLOR
		// START EleAtt.PENCOLOR {BE0188FC-08F0-4152-86D8-700015DAB17F}
private Color lclPenColor = new Color();
		public Color PenColor
		{
			get
			{
				if(NotateId != IntPtr.Zero)
				{
					long tempColor;
					int tempI32;
					tempI32 = WorkerImports.WrkrGetObjectAttributeLong(NotateId, LayerId, ElementId, EleAttLong.PENCOLOR, out tempColor);
					// The native value is converted before the status is checked, so the cache is
					// overwritten even when the call reports an error. FromOle reads the value as
					// 0x00BBGGRR, so 0x000000FF becomes red. TextColor, BackColor and HatchColor
					// repeat this pattern.
					lclPenColor = ColorTranslator.FromOle((int)tempColor);

					if(tempI32 != 0)
					{
						ErrorHandler.HandleNotateError(tempI32);
					}
				}
				return lclPenColor;
			}
			set
			{
				lclPenColor = value;
				if(NotateId != IntPtr.Zero)
				{
					int tempI32;
					// The setter sends the ToWin32 int directly, while SetSpecificElement casts
					// the same value to uint. The bits sent are the same in both cases.
					tempI32 = WorkerImports.WrkrSetObjectAttributeLong(NotateId, LayerId, ElementId, EleAttLong.PENCOLOR, ColorTranslator.ToWin32(lclPenColor));

					if(tempI32 != 0)
					{
						ErrorHandler.HandleNotateError(tempI32);
					}
				}
			}
		}
		// END EleAtt.PENCOLOR {BE0188FC-08F0-4152-86D8-700015DAB17F}
#endregion EleAtt.PENCOLOR
#region EleAtt.TEXTCOLOR
		// START EleAtt.TEXTCOLOR {25A6CEDE-C8DD-4adf-9A0D-F3B6F3F13F08}
private Color lclTextColor = new Color();
		public Color TextColor
		{
			get
			{
				if(NotateId != IntPtr.Zero)
				{
					long tempColor;
					int tempI32;
					tempI32 = WorkerImports.WrkrGetObjectAttributeLong(NotateId, LayerId, ElementId, EleAttLong.TEXTCOLOR, out tempColor);
					lclTextColor = ColorTranslator.FromOle((int)tempColor);

					if(tempI32 != 0)
					{
						ErrorHandler.HandleNotateError(tempI32);
					}
				}
				return lclTextColor;
			}
			set
			{
				lclTextColor = value;
				if(NotateId != IntPtr.Zero)
				{
					int tempI32;
					tempI32 = WorkerImports.WrkrSetObjectAttributeLong(NotateId, LayerId, ElementId, EleAttLong.TEXTCOLOR, ColorTranslator.ToWin32(lclTextColor));

					if(tempI32 != 0)
					{
						ErrorHandler.HandleNotateError(tempI32);
					}
				}
			}
		}
		// END EleAtt.TEXTCOLOR {25A6CEDE-C8DD-4adf-9A0D-F3B6F3F13F08}
#endregion EleAtt.TEXTCOLOR
#region EleAtt.BACKCOLOR
		// START EleAtt.BACKCOLOR {ED730609-5363-4c80-8EBE-07666511325E}
private Color lclBackColor = new Color();
		public Color BackColor
		{
			get
			{
				if(NotateId != IntPtr.Zero)
				{
					long tempColor;
					int tempI32;
					tempI32 = WorkerImports.WrkrGetObjectAttributeLong(NotateId, LayerId, ElementId, EleAttLong.BACKCOLOR, out tempColor);
					lclBackColor = ColorTranslator.FromOle((int)tempColor);

					if(tempI32 != 0)
					{
						ErrorHandler.HandleNotateError(tempI32);
					}
				}
				return lclBackColor;
			}
			set
			{
				lclBackColor = value;
				if(NotateId != IntPtr.Zero)
				{
					int tempI32;
					tempI32 = WorkerImports.WrkrSetObjectAttributeLong(NotateId, LayerId, ElementId, EleAttLong.BACKCOLOR, ColorTranslator.ToWin32(lclBackColor));

					if(tempI32 != 0)
					{
						ErrorHandler.HandleNotateError(tempI32);
					}
				}
			}
		}
		// END EleAtt.BACKCOLOR {ED730609-5363-4c80-8EBE-07666511325E}
#endregion EleAtt.BACKCOLOR
#region EleAtt.HATCHCOLOR
		// START EleAtt.HATCHCOLOR {DFCB1A6F-8F00-4fb8-870B-23A17FEB8A40}
private Color lclHatchColor = new Color();
		public Color HatchColor
		{
			get
			{
				if(NotateId != IntPtr.Zero)
				{
					long tempColor;
					int tempI32;
					tempI32 = WorkerImports.WrkrGetObjectAttributeLong(NotateId, LayerId, ElementId, EleAttLong.HATCHCOLOR, out tempColor);
					lclHatchColor = ColorTranslator.FromOle((int)tempColor);

					if(tempI32 != 0)
					{
						ErrorHandler.HandleNotateError(tempI32);
					}
				}
				return lclHatchColor;
			}
			set
			{
				lclHatchColor = value;
				if(NotateId != IntPtr.Zero)
				{
					int tempI32;
					tempI32 = WorkerImports.WrkrSetObjectAttributeLong(NotateId, LayerId, ElementId, EleAttLong.HATCHCOLOR, ColorTranslator.ToWin32(lclHatchColor));

					if(tempI32 != 0)
					{
						ErrorHandler.HandleNotateError(tempI32);
					}
				}
			}
		}
		// END EleAtt.HATCHCOLOR {DFCB1A6F-8F00-4fb8-870B-23A17FEB8A40}
#endregion EleAtt.HATCHCOLOR
#region EleAtt.BACKSTYLE
		// START EleAtt.BACKSTYLE {8591960A-7CF0-4e2d-8A51-8DEDB53E676C}
private BackStyle lclBackStyle = BackStyle.Opaque;
		public BackStyle BackStyle
		{
			get
			{
				// The same cache round-trip as TextOrientation. With no NotateId the cast below
				// returns the cache unchanged; otherwise the native number replaces it without
				// range checking.
				long tempInt64 = (int)lclBackStyle;
				if(NotateId != IntPtr.Zero)
				{
					int tempI32;

					tempInt64 = (int)lclBackStyle;
					tempI32 = WorkerImports.WrkrGetObjectAttributeLong(NotateId, LayerId, ElementId, EleAttLong.BACKSTYLE, out tempInt64);
					if(tempI32 != 0)
					{
						ErrorHandler.HandleNotateError(tempI32);
					}
				}
				lclBackStyle =  (BackStyle)(int)tempInt64;
				return lclBackStyle;
			}
			set
			{
				lclBackStyle = value;
				if(NotateId != IntPtr.Zero)
				{
					int tempI32;
					tempI32 = WorkerImports.WrkrSetObjectAttributeLong(NotateId, LayerId, ElementId, EleAttLong.BACKSTYLE, (int)value);

					if(tempI32 != 0)
					{
						ErrorHandler.HandleNotateError(tempI32);
					}
				}
			}
		}
		// END EleAtt.BACKSTYLE {8591960A-7CF0-4e2d-8A51-8DEDB53E676C}
#endregion EleAtt.BACKSTYLE
#region EleAtt.HATCHSTYLE
		// START EleAtt.HATCHSTYLE {3BE4F930-734B-4c6a-9AC9-F89D2D872F56}
private HatchStyle lclHatchStyle = HatchStyle.None;
		public HatchStyle HatchStyle
		{
			get
			{
				long tempInt64 = (int)lclHatchStyle;
				if(NotateId != IntPtr.Zero)
				{
					int tempI32;

					tempInt64 = (int)lclHatchStyle;
					tempI32 = WorkerImports.WrkrGetObjectAttributeLong(NotateId, LayerId, ElementId, EleAttLong.HATCHSTYLE, out tempInt64);
					if(tempI32 != 0)
					{
						ErrorHandler.HandleNotateError(tempI32);
					}
				}
				// HatchStyle, AutoSize, TextJustification and WangType all write the native number
				// back into their cache fields, even when that number matches no named member.
				lclHatchStyle =  (HatchStyle)(int)tempInt64;
				return lclHatchStyle;
			}
			set
			{
				lclHatchStyle = value;
				if(NotateId != IntPtr.Zero)
				{
					int tempI32;
					tempI32 = WorkerImports.WrkrSetObjectAttributeLong(NotateId, LayerId, ElementId, EleAttLong.HATCHSTYLE, (int)value);

					if(tempI32 != 0)
					{
						ErrorHandler.HandleNotateError(tempI32);
					}
				}
			}
		}
		// END EleAtt.HATCHSTYLE {3BE4F930-734B-4c6a-9AC9-F89D2D872F56}
#endregion EleAtt.HATCHSTYLE
#region EleAtt.AUTOSIZE
		// START EleAtt.AUTOSIZE {30C09443-E333-4e76-83EC-1FCD75DDF75D}
private AutoSize lclAutoSize = AutoSize.WidthAndHeight;
		public AutoSize AutoSize
		{
			get
			{
				long tempInt64 = (int)lclAutoSize;
				if(NotateId != IntPtr.Zero)
				{
					int tempI32;

					tempInt64 = (int)lclAutoSize;
					tempI32 = WorkerImports.WrkrGetObjectAttributeLong(NotateId, LayerId, ElementId, EleAttLong.AUTOSIZE, out tempInt64);
					if(tempI32 != 0)
					{
						ErrorHandler.HandleNotateError(tempI32);
					}
				}
				lclAutoSize =  (AutoSize)(int)tempInt64;
				return lclAutoSize;
			}
			set
			{
				lclAutoSize = value;
				if(NotateId != IntPtr.Zero)
				{
					int tempI32;
					tempI32 = WorkerImports.WrkrSetObjectAttributeLong(NotateId, LayerId, ElementId, EleAttLong.AUTOSIZE, (int)value);

					if(tempI32 != 0)
					{
						ErrorHandler.HandleNotateError(tempI32);
					}
				}
			}
		}
		// END EleAtt.AUTOSIZE {30C09443-E333-4e76-83EC-1FCD75DDF75D}
#endregion EleAtt.AUTOSIZE
#region EleAtt.TEXTJUSTIFY
		// START EleAtt.TEXTJUSTIFY {9DB068FF-07F4-4186-9460-9C5F7A8E36C3}
private TextJustification lclTextJustify = TextJustification.Left;
		public TextJustification TextJustification
		{
			get
			{
				long tempInt64  = (int)lclTextJustify;
				if(NotateId != IntPtr.Zero)
				{
					int tempI32;

					tempInt64 = (int)lclTextJustify;
					tempI32 = WorkerImports.WrkrGetObjectAttributeLong(NotateId, LayerId, ElementId, EleAttLong.TEXTJUSTIFY, out tempInt64);
					if(tempI32 != 0)
					{
						ErrorHandler.HandleNotateError(tempI32);
					}
				}
				lclTextJustify =  (TextJustification)(int)tempInt64;
				return lclTextJustify;
			}
			set
			{
				lclTextJustify = value;
				if(NotateId != IntPtr.Zero)
				{
					int tempI32;
					tempI32 = WorkerImports.WrkrSetObjectAttributeLong(NotateId, LayerId, ElementId, EleAttLong.TEXTJUSTIFY, (int)value);

					if(tempI32 != 0)
					{
						ErrorHandler.HandleNotateError(tempI32);
					}
				}
			}
		}
		// END EleAtt.TEXTJUSTIFY {9DB068FF-07F4-4186-9460-9C5F7A8E36C3}
#endregion EleAtt.TEXTJUSTIFY
#region EleAtt.WANGTYPE
		// START EleAtt.WANGTYPE {DD327D9E-A9D6-4bdb-8BD2-DD600711C157}
private WangType lclWangType = WangType.TypedText;
		public WangType WangType
		{
			get
			{
				long tempInt64  = (int)lclWangType;
				if(NotateId != IntPtr.Zero)
				{
					int tempI32;

					tempInt64 = (int)lclWangType;
					tempI32 = WorkerImports.WrkrGetObjectAttributeLong(NotateId, LayerId, ElementId, EleAttLong.WANGTYPE, out tempInt64);
					if(tempI32 != 0)
					{
						ErrorHandler.HandleNotateError(tempI32);
					}
				}
				lclWangType =  (WangType)(int)tempInt64;
				return lclWangType;
			}
			set
			{
				lclWangType = value;
				if(NotateId != IntPtr.Zero)
				{
					int tempI32;
					tempI32 = WorkerImports.WrkrSetObjectAttributeLong(NotateId, LayerId, ElementId, EleAttLong.WANGTYPE, (int)value);

					if(tempI32 != 0)
					{
						ErrorHandler.HandleNotateError(tempI32);
					}
				}
			}
		}
		// END EleAtt.WANGTYPE {DD327D9E-A9D6-4bdb-8BD2-DD600711C157}
#endregion EleAtt.WANGTYPE


		#region IDisposable Members

		protected virtual void Dispose(bool disposing)
		{
			// Only a font this class created is disposed. A font supplied through the setter is
			// left for its caller. When disposing is false, nothing is released.
			if(disposing && lclIsLogFontNotateCreated)
			{
				lclLogFont.Dispose();
			}
		}
		public void Dispose()
		{
			// Disposes the owned font and then tells the garbage collector not to run a finalizer
			// for this object.
			Dispose(true);
			System.GC.SuppressFinalize(this);
		}

		#endregion
	}
}
