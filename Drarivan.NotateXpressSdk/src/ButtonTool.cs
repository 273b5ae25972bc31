/*
 * Holds the settings of one button annotation: pen width, text, font, text and background colors,
 * bevel colors and auto-size flags. It keeps them in step with a native annotation element through
 * WorkerImports. Each setting lives in a private field. While NotateId is zero, the properties
 * only read and write those fields; once it is non-zero, each getter refreshes its field from the
 * native element and each setter writes the field and then the native element. SetSpecificElement
 * pushes every cached field at once to an element given by handle, so values set before attaching
 * reach the native side.
 */
using System;
using System.Drawing;

namespace Drarivan.NotateXpressSdk
{
    /// <summary>
    ///   Button tool handles button annotations.
    /// </summary>
    public class ButtonTool : Element, IDisposable
    {

        /// <summary>
        /// Holds the numeric-zero value of AutoSize until it is set or read back from the native
        /// element.
        /// </summary>
        private AutoSize lclAutoSize;
        /// <summary>
        /// Kept as long because the native getter writes straight into it through an out parameter;
        /// PenWidth narrows it to int on return.
        /// </summary>
        private long lclPenWidth = 4L;
        private String lclText = "";
        /// <summary>
        /// Default font, counted as owned by this class because the flag below starts true, so
        /// Dispose or a refreshing TextFont read disposes it.
        /// </summary>
        private System.Drawing.Font lclLogFont = new System.Drawing.Font("Times New Roman", 15);
        /// <summary>
        /// True when lclLogFont was built here (the default, or one rebuilt from a native HFONT)
        /// and so must be disposed here. False after a caller assigns TextFont, which leaves that
        /// Font with the caller.
        /// </summary>
        private bool lclIsLogFontNotateCreated = true;
        private Color lclTextColor;
        private Color lclBackColor;
        private Color lclBevelLightColor;
        private Color lclBevelShadowColor;

        /// <summary>
        ///   Creates a button tool.
        /// </summary>
		public ButtonTool()
		{
            // Defaults used until the element is attached. For example, the back color 236,233,216
            // is sent by ToWin32 as 0x00D8E9EC, with red in the lowest byte.
            lclTextColor = System.Drawing.Color.Black;
            lclBackColor = System.Drawing.Color.FromArgb(236, 233, 216);
            lclBevelLightColor = System.Drawing.Color.FromArgb(241, 239, 226);
            lclBevelShadowColor = System.Drawing.Color.FromArgb(172, 168, 153);
		}

        /// <summary>
        /// Copies every cached setting to element ElementId under the given native handle, in the
        /// order pen width, text, font, colors, auto-size. Each call is checked on its own and any
        /// nonzero code goes to ErrorHandler. The later attributes are still sent only if the
        /// handler returns.
        /// </summary>
        protected internal override void SetSpecificElement(IntPtr internalNotateId)
        {
            int err = WorkerImports.WrkrPrgSetElementAttributeLong(internalNotateId, ElementId, (int)AnnotationType.TYPE_UBUTTON_PENWIDTH, (ulong)lclPenWidth);
            if (err != 0)
            {
                ErrorHandler.HandleNotateError(err);
            }
            err = WorkerImports.WrkrPrgSetElementAttributeString(internalNotateId, ElementId, (int)AnnotationType.TYPE_UBUTTON_TEXT, lclText);
            if (err != 0)
            {
                ErrorHandler.HandleNotateError(err);
            }
            // ToHfont makes a new GDI font handle. It is deleted right after the native call and
            // before the error check, so the handle is freed even if error handling leaves the
            // method.
            IntPtr tmpLogFont = lclLogFont.ToHfont();
            err = WorkerImports.WrkrElementSetFont(internalNotateId, ElementId, tmpLogFont);
            WorkerImports.DeleteObject(tmpLogFont);
            if (err != 0)
            {
                ErrorHandler.HandleNotateError(err);
            }
            // Colors cross as Win32 COLORREF values from ColorTranslator.ToWin32, so alpha is
            // dropped; the getters turn them back with FromOle.
            err = WorkerImports.WrkrPrgSetElementAttributeLong(internalNotateId, ElementId, (int)AnnotationType.TYPE_UBUTTON_TEXTCOLOR, (ulong)ColorTranslator.ToWin32(lclTextColor));
            if (err != 0)
            {
                ErrorHandler.HandleNotateError(err);
            }
            err = WorkerImports.WrkrPrgSetElementAttributeLong(internalNotateId, ElementId, (int)AnnotationType.TYPE_UBUTTON_BACKCOLOR, (ulong)ColorTranslator.ToWin32(lclBackColor));
            if (err != 0)
            {
                ErrorHandler.HandleNotateError(err);
            }
            err = WorkerImports.WrkrPrgSetElementAttributeLong(internalNotateId, ElementId, (int)AnnotationType.TYPE_UBUTTON_BEVEL_LIGHT_COLOR, (ulong)ColorTranslator.ToWin32(lclBevelLightColor));
            if (err != 0)
            {
                ErrorHandler.HandleNotateError(err);
            }
            err = WorkerImports.WrkrPrgSetElementAttributeLong(internalNotateId, ElementId, (int)AnnotationType.TYPE_UBUTTON_BEVEL_SHADOW_COLOR, (ulong)ColorTranslator.ToWin32(lclBevelShadowColor));
            if (err != 0)
            {
                ErrorHandler.HandleNotateError(err);
            }
            // The enum is cast to int and then widened to ulong for the long attribute call.
            err = WorkerImports.WrkrPrgSetElementAttributeLong(internalNotateId, ElementId, (int)AnnotationType.TYPE_UBUTTON_AUTOSIZE, (ulong)(int)lclAutoSize);
            if (err != 0)
            {
                ErrorHandler.HandleNotateError(err);
            }
        }

        /// <summary>
        ///   Width of the pen used to draw the button outline in pixels.
        /// </summary>
        public int PenWidth
        {
            get
            {
                // When attached, the native value overwrites the cached field, so the field tracks
                // the native side after each get.
                if (NotateId != IntPtr.Zero)
                {
                    int err = WorkerImports.WrkrGetObjectAttributeLong(NotateId, LayerId, ElementId, (int)AnnotationType.TYPE_UBUTTON_PENWIDTH, out lclPenWidth);
                    if (err != 0)
                    {
                        ErrorHandler.HandleNotateError(err);
                    }
                }
                return (int)lclPenWidth;
            }
            set
            {
                // The cache is updated first, so the value is kept even while unattached and is
                // sent later by SetSpecificElement.
                lclPenWidth = value;
                if (NotateId != IntPtr.Zero)
                {
                    int err = WorkerImports.WrkrSetObjectAttributeLong(NotateId, LayerId, ElementId, (int)AnnotationType.TYPE_UBUTTON_PENWIDTH, value);
                    if (err != 0)
                    {
                        ErrorHandler.HandleNotateError(err);
                    }
                }
            }
        }

        /// <summary>
        ///   Display text.
        /// </summary>
        public String Text
        {
            get
            {
                if (NotateId != IntPtr.Zero)
                {
                    // The native string is written straight into lclText through the out
                    // parameter.
                    int err = WorkerImports.WrkrGetObjectAttributeString(NotateId, LayerId, ElementId, (int)AnnotationType.TYPE_UBUTTON_TEXT, out lclText);
                    if (err != 0)
                    {
                        ErrorHandler.HandleNotateError(err);
                    }
                }
                return lclText;
            }
            set
            {
                lclText = value;
                if (NotateId != IntPtr.Zero)
                {
                    int err = WorkerImports.WrkrSetObjectAttributeString(NotateId, LayerId, ElementId, (int)AnnotationType.TYPE_UBUTTON_TEXT, value);
                    if (err != 0)
                    {
                        ErrorHandler.HandleNotateError(err);
                    }
                }
            }
        }

        /// <summary>
        ///   Display text font.
        /// </summary>
        public Font TextFont
        {
            get
            {
                // Each attached read builds a fresh Font from the element's HFONT.
                if (NotateId != IntPtr.Zero)
                {
                    int err = 0;
                    IntPtr hFont;
                    err = WorkerImports.WrkrPrgGetItemFont(NotateId, LayerId, ElementId, out hFont);
                    if (err != 0)
                    {
                        ErrorHandler.HandleNotateError(err);
                    }
                    // Only a font this class created is disposed before it is replaced; a Font the
                    // caller assigned is left alone. A Font returned by an earlier attached read
                    // is owned here, so it is disposed on the next attached read.
                    if (lclIsLogFontNotateCreated)
                    {
                        lclLogFont.Dispose();
                    }
                    // HelperNX builds a managed Font from the handle. The flag marks it as owned,
                    // and the HFONT is then deleted.
                    lclLogFont = HelperNX.FontFromHfont(hFont);
                    lclIsLogFontNotateCreated = true;
                    WorkerImports.DeleteObject(hFont);
                }
                return lclLogFont;
            }
            set
            {
                // Null is rejected before any state changes.
                if (value == null)
                {
                    throw new ArgumentNullException("value", "TextFont");
                }
                // The caller's Font is stored as is and marked not owned, so neither Dispose nor a
                // later TextFont read disposes it.
                lclLogFont = value;
                lclIsLogFontNotateCreated = false;
                if (NotateId != IntPtr.Zero)
                {
                    int err;
                    // Same create, send, delete order as in SetSpecificElement, so the temporary
                    // HFONT is freed before error handling.
                    IntPtr hFont = lclLogFont.ToHfont();
                    err = WorkerImports.WrkrPrgSetItemFont(NotateId, LayerId, ElementId, hFont);
                    WorkerImports.DeleteObject(hFont);
                    if (err != 0)
                    {
                        ErrorHandler.HandleNotateError(err);
                    }
                }
            }
        }

        /// <summary>
        ///   Display text color.
        /// </summary>
        public Color TextColor
        {
            get
            {
                if (NotateId != IntPtr.Zero)
                {
                    long data;
                    // The long is narrowed to int and read with FromOle, the inverse of the
                    // ToWin32 conversion used when writing; for example, 0x00D8E9EC gives R 236, G
                    // 233, B 216.
                    int err = WorkerImports.WrkrGetObjectAttributeLong(NotateId, LayerId, ElementId, (int)AnnotationType.TYPE_UBUTTON_TEXTCOLOR, out data);
                    lclTextColor = ColorTranslator.FromOle((int)data);
                    if (err != 0)
                    {
                        ErrorHandler.HandleNotateError(err);
                    }
                }
                return lclTextColor;
            }
            set
            {
                lclTextColor = value;
                if (NotateId != IntPtr.Zero)
                {
                    int err = WorkerImports.WrkrSetObjectAttributeLong(NotateId, LayerId, ElementId, (int)AnnotationType.TYPE_UBUTTON_TEXTCOLOR, ColorTranslator.ToWin32(lclTextColor));
                    if (err != 0)
                    {
                        ErrorHandler.HandleNotateError(err);
                    }
                }
            }
        }

        /// <summary>
        ///   Background Color of text button.
        /// </summary>
        public System.Drawing.Color BackColor
        {
            get
            {
                if (NotateId != IntPtr.Zero)
                {
                    long data;
                    int err = WorkerImports.WrkrGetObjectAttributeLong(NotateId, LayerId, ElementId, (int)AnnotationType.TYPE_UBUTTON_BACKCOLOR, out data);
                    lclBackColor = ColorTranslator.FromOle((int)data);
                    if (err != 0)
                    {
                        ErrorHandler.HandleNotateError(err);
                    }
                }
                return lclBackColor;
            }
            set
            {
                lclBackColor = value;
                if (NotateId != IntPtr.Zero)
                {
                    int err = WorkerImports.WrkrSetObjectAttributeLong(NotateId, LayerId, ElementId, (int)AnnotationType.TYPE_UBUTTON_BACKCOLOR, ColorTranslator.ToWin32(lclBackColor));
                    if (err != 0)
                    {
                        ErrorHandler.HandleNotateError(err);
                    }
                }
            }
        }

        /// <summary>
        ///   Light color of bevel around text button.
        /// </summary>
        public Color BevelLightColor
        {
            get
            {
                if (NotateId != IntPtr.Zero)
                    {
                        long data;
                        // Same read-back pattern as TextColor, for the bevel light color.
                        int err = WorkerImports.WrkrGetObjectAttributeLong(NotateId, LayerId, ElementId, (int)AnnotationType.TYPE_UBUTTON_BEVEL_LIGHT_COLOR, out data);
                        lclBevelLightColor = ColorTranslator.FromOle((int)data);
                        if (err != 0)
                        {
                            ErrorHandler.HandleNotateError(err);
                        }
                    }
                return lclBevelLightColor;
            }
            set
            {
                lclBevelLightColor = value;
                if (NotateId != IntPtr.Zero)
                {
                    int err = WorkerImports.WrkrSetObjectAttributeLong(NotateId, LayerId, ElementId, (int)AnnotationType.TYPE_UBUTTON_BEVEL_LIGHT_COLOR, ColorTranslator.ToWin32(lclBevelLightColor));
                    if (err != 0)
                    {
                        ErrorHandler.HandleNotateError(err);
                    }
                }
            }
        }

        /// <summary>
        ///   Shadow color of bevel around text button.
        /// </summary>
        public Color BevelShadowColor
        {
            get
            {
                if (NotateId != IntPtr.Zero)
                {
                    long data;
                    // Same read-back pattern as TextColor, for the bevel shadow color.
                    int err = WorkerImports.WrkrGetObjectAttributeLong(NotateId, LayerId, ElementId, (int)AnnotationType.TYPE_UBUTTON_BEVEL_SHADOW_COLOR, out data);
                    lclBevelShadowColor = ColorTranslator.FromOle((int)data);
                    if (err != 0)
                    {
                        ErrorHandler.HandleNotateError(err);
                    }
                }
                return lclBevelShadowColor;
            }
            set
            {
                lclBevelShadowColor = value;
                if (NotateId != IntPtr.Zero)
                {
                    int err = WorkerImports.WrkrSetObjectAttributeLong(NotateId, LayerId, ElementId, (int)AnnotationType.TYPE_UBUTTON_BEVEL_SHADOW_COLOR, ColorTranslator.ToWin32(lclBevelShadowColor));
                    if (err != 0)
                    {
                        ErrorHandler.HandleNotateError(err);
                    }
                }
            }
        }

        /// <summary>
        ///   AutoSize flags used when text button is resized.
        /// </summary>
        public AutoSize AutoSize
        {
            get
            {
                // data starts as the cached value so that, when unattached, the cast below writes
                // the same value back and the getter returns the cache unchanged.
                long data = (int)lclAutoSize;
                if (NotateId != IntPtr.Zero)
                {
                    data = (int)lclAutoSize;
                    int err = WorkerImports.WrkrGetObjectAttributeLong(NotateId, LayerId, ElementId, (int)AnnotationType.TYPE_UBUTTON_AUTOSIZE, out data);
                    if (err != 0)
                    {
                        ErrorHandler.HandleNotateError(err);
                    }
                }
                // Whatever number the native side returns is cast to AutoSize without being
                // checked against the defined members.
                lclAutoSize = (AutoSize)(int)data;
                return lclAutoSize;
            }
            set
            {
                lclAutoSize = value;
                if (NotateId != IntPtr.Zero)
                {
                    // Sent as the enum's int value, the same encoding SetSpecificElement uses.
                    int err = WorkerImports.WrkrSetObjectAttributeLong(NotateId, LayerId, ElementId, (int)AnnotationType.TYPE_UBUTTON_AUTOSIZE, (int)value);
                    if (err != 0)
                    {
                        ErrorHandler.HandleNotateError(err);
                    }
                }
            }
        }

        /// <summary>
        /// Disposes only a font this class owns, and only on the explicit path; with disposing
        /// false nothing is released.
        /// </summary>
        protected virtual void Dispose(bool disposing)
        {
            if (disposing && lclIsLogFontNotateCreated)
            {
                lclLogFont.Dispose();
            }
        }
        /// <summary>
        /// Calls the virtual overload with true, so a derived class can extend cleanup, then
        /// suppresses finalization for this object.
        /// </summary>
        public void Dispose()
        {
            Dispose(true);
            GC.SuppressFinalize(this);
        }
	}
}
