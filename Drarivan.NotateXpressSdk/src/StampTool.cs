/*
 * Holds the settings of one stamp element (text, font, outline, background and hatch pattern) in
 * local fields and mirrors them into native document state through WorkerImports. While NotateId
 * is zero, each property setter only updates its field and each getter returns that field. Once
 * NotateId is nonzero, setters also write the native attribute, and getters read the native value
 * back and overwrite the field, so the cache follows changes made on the native side.
 * SetSpecificElement pushes every cached field in one pass, which is how values set before
 * attachment reach the native element. The tool owns its font only while lclIsLogFontNotateCreated
 * is true, and Dispose releases it only then.
 */
using System;
using System.Drawing;

namespace Drarivan.NotateXpressSdk
{
	/// <summary>
	/// Mouse-action based tool designed to create Stamps
	/// </summary>
	public class StampTool :Element, System.IDisposable
	{
		//Class private members
		private long lclPenWidth;
		/// <summary>
		/// Starts empty so a stamp whose Text was never set sends an empty string, not null, from
		/// SetSpecificElement.
		/// </summary>
		private string lclText = "";
		private TextOrientation lclTextOrientation;
		/// <summary>
		/// Default font, created here and therefore owned by this object; lclIsLogFontNotateCreated
		/// starting true is what lets Dispose and the TextFont getter dispose it.
		/// </summary>
		private Font lclLogFont = new Font("Courier New", 15);
		/// <summary>
		/// True while lclLogFont was made by this class, either here or from a native handle in the
		/// TextFont getter. It becomes false once a caller supplies a font through the TextFont
		/// setter. Every dispose of lclLogFont in this class checks it first, so a caller's Font is
		/// not disposed here.
		/// </summary>
		private bool lclIsLogFontNotateCreated = true;
		private bool lclHighlightBack;
		/// <summary>
		/// These four start as empty colors and are replaced in the constructor, which runs after
		/// the field initializers.
		/// </summary>
		private Color lclPenColor = new Color();
		private Color lclTextColor = new Color();
		private Color lclBackColor = new Color();
		private Color lclHatchColor = new Color();
		/// <summary>
		/// Enum defaults used until a caller or the native element supplies other values;
		/// SetSpecificElement sends each as its numeric value cast to ulong.
		/// </summary>
		private BackStyle lclBackStyle = BackStyle.Transparent;
		private HatchStyle lclHatchStyle = HatchStyle.None;
		private AutoSize lclAutoSize = AutoSize.ToContents;

		/// <summary>
		/// Constructor to initialize colors to their default values
		/// </summary>
		public StampTool()
		{
			// Default colors. SetSpecificElement converts each with ColorTranslator.ToWin32, which
			// packs red into the low byte, so this pen color goes out as 255 + 255 × 65536 =
			// 16711935 (0x00FF00FF).
			lclPenColor =  System.Drawing.Color.FromArgb(255, 0, 255);
			lclTextColor =  System.Drawing.Color.Red;
			// Blue 192 lands in the third byte, so ToWin32 gives 192 × 65536 = 12582912; red goes
			// out as plain 255.
			lclBackColor =  System.Drawing.Color.FromArgb(0, 0, 192);
			lclHatchColor =  System.Drawing.Color.Black;
		}

		/// <summary>
		/// Implementation of function to set the Element (this shape) on the Document
		/// </summary>
		/// <param name="internalNotateId">The internal Notate ID of the Document the element is on</param>
		protected internal override void SetSpecificElement(System.IntPtr internalNotateId)
		{
			// Pushes every cached field to the native element given by internalNotateId and
			// ElementId, using the Prg setters that take no layer id. The result of each call is
			// checked right after it, so a nonzero result reaches ErrorHandler before the next
			// attribute is written.
			int result;
			System.IntPtr hfont;

			result = WorkerImports.WrkrPrgSetElementAttributeLong(internalNotateId, ElementId, EleAttLong.PENWIDTH, (ulong) lclPenWidth);
			if(result != 0) ErrorHandler.HandleNotateError(result);
			result = WorkerImports.WrkrPrgSetElementAttributeLong(internalNotateId, ElementId, EleAttLong.TEXTORIENTATION, (ulong) lclTextOrientation);
			if(result != 0) ErrorHandler.HandleNotateError(result);
			result = WorkerImports.WrkrPrgSetElementAttributeString(internalNotateId, ElementId, EleAttString.DISPLAYTEXT, lclText);
			if(result != 0) ErrorHandler.HandleNotateError(result);
			// ToHfont creates a GDI font handle from the managed Font; the native call receives
			// only that handle, so it has to be released here.
			hfont = (lclLogFont.ToHfont());
			result = WorkerImports.WrkrElementSetFont(internalNotateId, ElementId, hfont);
			// DeleteObject runs before the result check, so the GDI handle is released whatever
			// HandleNotateError then does with a failure.
			WorkerImports.DeleteObject(hfont);
			if(result != 0) ErrorHandler.HandleNotateError(result);
			result = WorkerImports.WrkrPrgSetElementAttributeBool(internalNotateId, ElementId, EleAttBool.HIGHLIGHTBACKGROUND, lclHighlightBack);
			if(result != 0) ErrorHandler.HandleNotateError(result);
			// ToWin32 drops alpha, so a partly transparent color reaches the native side as its
			// plain RGB value.
			result = WorkerImports.WrkrPrgSetElementAttributeLong(internalNotateId, ElementId, EleAttLong.PENCOLOR, (ulong) System.Drawing.ColorTranslator.ToWin32(lclPenColor));
			if(result != 0) ErrorHandler.HandleNotateError(result);
			result = WorkerImports.WrkrPrgSetElementAttributeLong(internalNotateId, ElementId, EleAttLong.TEXTCOLOR, (ulong) System.Drawing.ColorTranslator.ToWin32(lclTextColor));
			if(result != 0) ErrorHandler.HandleNotateError(result);
			result = WorkerImports.WrkrPrgSetElementAttributeLong(internalNotateId, ElementId, EleAttLong.BACKCOLOR, (ulong) System.Drawing.ColorTranslator.ToWin32(lclBackColor));
			if(result != 0) ErrorHandler.HandleNotateError(result);
			result = WorkerImports.WrkrPrgSetElementAttributeLong(internalNotateId, ElementId, EleAttLong.HATCHCOLOR, (ulong) System.Drawing.ColorTranslator.ToWin32(lclHatchColor));
			if(result != 0) ErrorHandler.HandleNotateError(result);
			result = WorkerImports.WrkrPrgSetElementAttributeLong(internalNotateId, ElementId, EleAttLong.BACKSTYLE, (ulong) lclBackStyle);
			if(result != 0) ErrorHandler.HandleNotateError(result);
			result = WorkerImports.WrkrPrgSetElementAttributeLong(internalNotateId, ElementId, EleAttLong.HATCHSTYLE, (ulong) lclHatchStyle);
			if(result != 0) ErrorHandler.HandleNotateError(result);
			result = WorkerImports.WrkrPrgSetElementAttributeLong(internalNotateId, ElementId, EleAttLong.AUTOSIZE, (ulong) lclAutoSize);
			if(result != 0) ErrorHandler.HandleNotateError(result);
		}

		/// <summary>
		/// Gets and Sets the width in pixels for the outline of the stamp
		/// </summary>
		public int PenWidth
		{
			get
			{
				// When attached, the native width is read straight into lclPenWidth, refreshing
				// the cache; the return narrows the stored long to int.
				if (this.NotateId != System.IntPtr.Zero)
				{
					int result;
					result = WorkerImports.WrkrGetObjectAttributeLong(this.NotateId, this.LayerId, this.ElementId, EleAttLong.PENWIDTH, out this.lclPenWidth);
					if(result != 0) ErrorHandler.HandleNotateError(result);
				}
				return (int) this.lclPenWidth;
			}
			set
			{
				// The field is set first so that an unattached tool still keeps the width for
				// SetSpecificElement.
				this.lclPenWidth = value;
				if (this.NotateId != System.IntPtr.Zero)
				{
					int result;
					result = WorkerImports.WrkrSetObjectAttributeLong(this.NotateId, this.LayerId, this.ElementId, EleAttLong.PENWIDTH, (int) this.lclPenWidth);
					if(result != 0) ErrorHandler.HandleNotateError(result);
				}
			}
		}

		/// <summary>
		/// Gets and Sets the TextOrientation used to display the text on the stamp
		/// </summary>
		public TextOrientation TextOrientation
		{
			get
			{
				// value starts from the cache, so an unattached tool returns the last orientation
				// set. When attached, the out parameter replaces it with the native value.
				long value= (long) lclTextOrientation;
				if (this.NotateId != System.IntPtr.Zero)
				{
					value = (long) lclTextOrientation;
					int result;
					result = WorkerImports.WrkrGetObjectAttributeLong(this.NotateId, this.LayerId, this.ElementId, EleAttLong.TEXTORIENTATION, out value);
					if(result != 0) ErrorHandler.HandleNotateError(result);
				}
				// The cache is refreshed on both paths; the long is narrowed to int before the
				// enum cast, keeping only its low 32 bits.
				lclTextOrientation = (TextOrientation) (int) value;
				return this.lclTextOrientation;
			}
			set
			{
				this.lclTextOrientation = value;
				if (this.NotateId != System.IntPtr.Zero)
				{
					int result;
					result = WorkerImports.WrkrSetObjectAttributeLong(this.NotateId, this.LayerId, this.ElementId, EleAttLong.TEXTORIENTATION, (int) value);
					if(result != 0) ErrorHandler.HandleNotateError(result);
				}
			}
		
		}

		/// <summary>
		/// Gets and Sets the text to be displayed on the Stamp
		/// </summary>
		public string Text
		{
			get
			{
				if (this.NotateId != System.IntPtr.Zero)
				{
					int result;
					// Reads straight into lclText, so the cache holds whatever text the native
					// element returns.
					result = WorkerImports.WrkrGetObjectAttributeString(this.NotateId, this.LayerId, this.ElementId, EleAttString.DISPLAYTEXT, out this.lclText);
					if(result != 0) ErrorHandler.HandleNotateError(result);
				}
				return this.lclText;
			}
			set
			{
				// A null value is stored as it is and passed on to the native setter; the
				// empty-string initializer only covers a Text that was never set.
				this.lclText = value;
				if (this.NotateId != System.IntPtr.Zero)
				{
					int result;
					result = WorkerImports.WrkrSetObjectAttributeString(this.NotateId, this.LayerId, this.ElementId, EleAttString.DISPLAYTEXT, value);
					if(result != 0) ErrorHandler.HandleNotateError(result);
				}
			}
		}

		/// <summary>
		/// Gets and Sets the font used to display the text on the Stamp
		/// </summary>
		public Font TextFont
		{
			get
			{
				// When attached, each read builds a fresh Font from the native font handle. The
				// previous font is disposed first, but only if this class owns it, and the new
				// font is then marked as owned.
				if (this.NotateId != System.IntPtr.Zero)
				{
					int result=0;
					System.IntPtr hfont;
					result = WorkerImports.WrkrPrgGetItemFont(this.NotateId, this.LayerId, this.ElementId, out hfont);
					if(result != 0) ErrorHandler.HandleNotateError(result);
					// As a result, a Font returned by an earlier attached read is disposed by the
					// next attached read or by Dispose.
					if(this.lclIsLogFontNotateCreated) this.lclLogFont.Dispose();
					this.lclLogFont = HelperNX.FontFromHfont(hfont);
					this.lclIsLogFontNotateCreated = true;
					// The handle is deleted only after FontFromHfont has built the managed Font
					// from it.
					WorkerImports.DeleteObject(hfont);
				}
				return this.lclLogFont;
			}
			set
			{
				// Null is rejected before any state changes, so the cached font and the ownership
				// flag stay as they were.
				if (value == null)
				{
					throw new System.ArgumentNullException("value", "TextFont");
				}
				
				this.lclLogFont = value;
				// The caller keeps ownership of this Font; clearing the flag stops Dispose and the
				// getter from disposing it.
				this.lclIsLogFontNotateCreated = false;
				if (this.NotateId != System.IntPtr.Zero)
				{
					int result;
					// A temporary GDI handle is made for the native call and deleted before the
					// result check, as in SetSpecificElement.
					System.IntPtr hfont = this.lclLogFont.ToHfont();
					result = WorkerImports.WrkrPrgSetItemFont(this.NotateId, this.LayerId, this.ElementId, hfont);
					WorkerImports.DeleteObject(hfont);
					if(result != 0) ErrorHandler.HandleNotateError(result);
				}
			}
		}

		/// <summary>
		/// Gets and Sets whether or not the text should display with a distinct background
		/// </summary>
		public bool HighlightBack
		{
			get
			{
				if (this.NotateId != System.IntPtr.Zero)
				{
					int result;
					// When attached, the native boolean overwrites lclHighlightBack, so the
					// returned value follows the element.
					result = WorkerImports.WrkrGetObjectAttributeBool(this.NotateId, this.LayerId, this.ElementId, EleAttBool.HIGHLIGHTBACKGROUND, out this.lclHighlightBack);
					if(result != 0) ErrorHandler.HandleNotateError(result);
				}
				return this.lclHighlightBack;
			}
			set
			{
				this.lclHighlightBack = value;
				if (this.NotateId != System.IntPtr.Zero)
				{
					int result;
					result = WorkerImports.WrkrSetObjectAttributeBool(this.NotateId, this.LayerId, this.ElementId, EleAttBool.HIGHLIGHTBACKGROUND, this.lclHighlightBack);
					if(result != 0) ErrorHandler.HandleNotateError(result);
				}
			}
		}

		/// <summary>
		/// Gets and Sets the color of the outline of the stamp
		/// </summary>
		public Color PenColor
		{
			get
			{
				if (this.NotateId != System.IntPtr.Zero)
				{
					long value;
					int result;
					result = WorkerImports.WrkrGetObjectAttributeLong(this.NotateId, this.LayerId, this.ElementId, EleAttLong.PENCOLOR, out value);
					// The native long is narrowed to int and read by FromOle as 0x00BBGGRR. For
					// example, 255 yields red 255, green 0, blue 0 at full alpha.
					this.lclPenColor = System.Drawing.ColorTranslator.FromOle((int) value);
					if(result != 0) ErrorHandler.HandleNotateError(result);
				}
				return this.lclPenColor;
			}
			set
			{
				this.lclPenColor = value;
				if (this.NotateId != System.IntPtr.Zero)
				{
					int result;
					// Written with ToWin32, the same byte order that FromOle reads, so a set
					// followed by a get returns the same RGB, but with alpha 255.
					result = WorkerImports.WrkrSetObjectAttributeLong(this.NotateId, this.LayerId, this.ElementId, EleAttLong.PENCOLOR, System.Drawing.ColorTranslator.ToWin32(this.lclPenColor));
					if(result != 0) ErrorHandler.HandleNotateError(result);
				}
			}
		}

		/// <summary>
		/// Gets and Sets the color of the text
		/// </summary>
		public Color TextColor
		{
			get
			{
				if (this.NotateId != System.IntPtr.Zero)
				{
					long value;
					int result;
					result = WorkerImports.WrkrGetObjectAttributeLong(this.NotateId, this.LayerId, this.ElementId, EleAttLong.TEXTCOLOR, out value);
					// Same conversion as PenColor: the default red goes out as 255 and comes back
					// as red 255, green 0, blue 0.
					this.lclTextColor = System.Drawing.ColorTranslator.FromOle((int) value);
					if(result != 0) ErrorHandler.HandleNotateError(result);
				}
				return this.lclTextColor;
			}
			set
			{
				this.lclTextColor = value;
				if (this.NotateId != System.IntPtr.Zero)
				{
					int result;
					result = WorkerImports.WrkrSetObjectAttributeLong(this.NotateId, this.LayerId, this.ElementId, EleAttLong.TEXTCOLOR, System.Drawing.ColorTranslator.ToWin32(this.lclTextColor));
					if(result != 0) ErrorHandler.HandleNotateError(result);
				}
			}
		}

		/// <summary>
		/// Gets and Sets the back color of the stamp
		/// </summary>
		public Color BackColor
		{
			get
			{
				if (this.NotateId != System.IntPtr.Zero)
				{
					long value;
					int result;
					result = WorkerImports.WrkrGetObjectAttributeLong(this.NotateId, this.LayerId, this.ElementId, EleAttLong.BACKCOLOR, out value);
					// Same conversion: a stored 12582912 comes back as blue 192 with red and green
					// 0.
					this.lclBackColor = System.Drawing.ColorTranslator.FromOle((int) value);
					if(result != 0) ErrorHandler.HandleNotateError(result);
				}
				return this.lclBackColor;
			}
			set
			{
				this.lclBackColor = value;
				if (this.NotateId != System.IntPtr.Zero)
				{
					int result;
					result = WorkerImports.WrkrSetObjectAttributeLong(this.NotateId, this.LayerId, this.ElementId, EleAttLong.BACKCOLOR, System.Drawing.ColorTranslator.ToWin32(this.lclBackColor));
					if(result != 0) ErrorHandler.HandleNotateError(result);
				}
			}
		}

		/// <summary>
		/// Gets and Sets the color used to paint the pattern on the back of the stamp
		/// </summary>
		public Color HatchColor
		{
			get
			{
				if (this.NotateId != System.IntPtr.Zero)
				{
					long value;
					int result;
					result = WorkerImports.WrkrGetObjectAttributeLong(this.NotateId, this.LayerId, this.ElementId, EleAttLong.HATCHCOLOR, out value);
					// Same conversion: the default black travels as 0 in both directions.
					this.lclHatchColor = System.Drawing.ColorTranslator.FromOle((int) value);
					if(result != 0) ErrorHandler.HandleNotateError(result);
				}
				return this.lclHatchColor;
			}
			set
			{
				this.lclHatchColor = value;
				if (this.NotateId != System.IntPtr.Zero)
				{
					int result;
					result = WorkerImports.WrkrSetObjectAttributeLong(this.NotateId, this.LayerId, this.ElementId, EleAttLong.HATCHCOLOR, System.Drawing.ColorTranslator.ToWin32(this.lclHatchColor));
					if(result != 0) ErrorHandler.HandleNotateError(result);
				}
			}
		}

		/// <summary>
		/// Gets and Sets whether or not the back of the stamp has a background
		/// </summary>
		public BackStyle BackStyle
		{
			get
			{
				// Starts from the cache. When attached, the native value replaces it; the result
				// is then narrowed to int and cast to BackStyle, and the cache is updated on both
				// paths.
				long tempBackStyle = (int)lclBackStyle;

				if (this.NotateId != System.IntPtr.Zero)
				{
					tempBackStyle = (int) lclBackStyle;
					int result;
					result = WorkerImports.WrkrGetObjectAttributeLong(this.NotateId, this.LayerId, this.ElementId, EleAttLong.BACKSTYLE, out tempBackStyle);
					if(result != 0) ErrorHandler.HandleNotateError(result);
				}
				lclBackStyle = (BackStyle) (int) tempBackStyle;
				return this.lclBackStyle;
			}
			set
			{
				this.lclBackStyle = value;
				if (this.NotateId != System.IntPtr.Zero)
				{
					int result;
					result = WorkerImports.WrkrSetObjectAttributeLong(this.NotateId, this.LayerId, this.ElementId, EleAttLong.BACKSTYLE, (int) value);
					if(result != 0) ErrorHandler.HandleNotateError(result);
				}
			}
		}

		/// <summary>
		/// Gets and Sets the back pattern for the stamp
		/// </summary>
		public HatchStyle HatchStyle
		{
			get
			{
				// Same pattern as BackStyle: the cached hatch style is used until a native read
				// replaces it.
				long tempHatchStyle = (int)lclHatchStyle;

				if (this.NotateId != System.IntPtr.Zero)
				{
					tempHatchStyle = (int) lclHatchStyle;
					int result;
					result = WorkerImports.WrkrGetObjectAttributeLong(this.NotateId, this.LayerId, this.ElementId, EleAttLong.HATCHSTYLE, out tempHatchStyle);
					if(result != 0) ErrorHandler.HandleNotateError(result);
				}
				this.lclHatchStyle = (HatchStyle) (int) tempHatchStyle;
				return this.lclHatchStyle;
			}
			set
			{
				this.lclHatchStyle = value;
				if (this.NotateId != System.IntPtr.Zero)
				{
					int result;
					result = WorkerImports.WrkrSetObjectAttributeLong(this.NotateId, this.LayerId, this.ElementId, EleAttLong.HATCHSTYLE, (int) value);
					if(result != 0) ErrorHandler.HandleNotateError(result);
				}
			}
		}

		/// <summary>
		/// Gets and Sets whether or not the stamp should be automatically sized to the text
		/// </summary>
		public AutoSize AutoSize
		{
			get
			{
				// Same pattern as BackStyle: the cached sizing mode is used until a native read
				// replaces it.
				long tempAutoSize = (int) lclAutoSize;

				if (this.NotateId != System.IntPtr.Zero)
				{
					tempAutoSize = (int) lclAutoSize;
					int result;
					result = WorkerImports.WrkrGetObjectAttributeLong(this.NotateId, this.LayerId, this.ElementId, EleAttLong.AUTOSIZE, out tempAutoSize);
					if(result != 0) ErrorHandler.HandleNotateError(result);
				}
				this.lclAutoSize = (AutoSize) (int) tempAutoSize;
				return this.lclAutoSize;
			}
			set
			{
				this.lclAutoSize = value;
				if (this.NotateId != System.IntPtr.Zero)
				{
					int result;
					result = WorkerImports.WrkrSetObjectAttributeLong(this.NotateId, this.LayerId, this.ElementId, EleAttLong.AUTOSIZE,  (int) value);
					if(result != 0) ErrorHandler.HandleNotateError(result);
				}
			}
		}

		/// <summary>
		/// Overridable Dispose function inherited from IDisposable
		/// </summary>
		/// <param name="disposing">Whether this was called from Dispose or a Destructor</param>
		protected virtual void Dispose (bool disposing)
		{
			// Disposes the font only on an explicit Dispose and only if this class owns it. A call
			// with disposing false touches no managed object, and no native element state is
			// released here.
			if (disposing && lclIsLogFontNotateCreated)
			{
				// Code to dispose of Managed Resources
				lclLogFont.Dispose();		
			}
		}
		
		/// <summary>
		/// Implementation of function to allow routine clean-up 
		/// of the objects resources, such as memory.  
		/// </summary>
		public void Dispose ()
		{
			// SuppressFinalize follows the standard dispose pattern: managed cleanup is already
			// done, so the runtime need not finalize this object.
			Dispose (true);
			GC.SuppressFinalize (this);
		}
	}
}
