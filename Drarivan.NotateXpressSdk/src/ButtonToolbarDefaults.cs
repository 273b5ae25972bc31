/*
 * Reads and writes the default settings for button annotations by calling the native layer through
 * WorkerImports on every access; nothing is cached locally. Every property follows the same path.
 * When Connected is false, it reports Error_ObjectNotConnected and a getter returns a fixed
 * fallback. When connected, LayerBased chooses between the defaults of layer LayerId and the
 * instance-wide tool defaults of NotateId. Values are converted for the native calls: colors as
 * Win32 COLORREF values, the font as a temporary GDI handle and enums and ints widened to ulong.
 */
using System;
using System.Drawing;

namespace Drarivan.NotateXpressSdk
{
    /// <summary>
    ///   Default properties of the button tool.
    /// </summary>
    public class ButtonToolbarDefaults : BaseToolbarDefaults
    {
        /// <summary>
        ///   Creates the button tool defaults.
        /// </summary>
        public ButtonToolbarDefaults()
        {
        }



        /// <summary>
        ///   Width of the pen used to draw the button outline in pixels.
        /// </summary>
        public int PenWidth
        {
            get
            {
                // Filled by whichever native getter runs below; the unconnected path returns a
                // literal 0 instead.
                long data = 0;
                if (Connected)
                {
                    int err;
                    // Layer-based defaults are read for LayerId alone; otherwise the instance-wide
                    // default for the button tool is read.
                    if (LayerBased)
                    {
                        err = WorkerImports.WrkrGetToolAttributeLong(NotateId, LayerId, ToolType.ANNOTATION_UNICODE_BUTTON, (int)AnnotationType.TYPE_UBUTTON_PENWIDTH, out data);
                    }
                    else
                    {
                        err = WorkerImports.WrkrGetToolDefaultAttribute(NotateId, ToolType.ANNOTATION_UNICODE_BUTTON, (int)AnnotationType.TYPE_UBUTTON_PENWIDTH, out data);
                    }
                    if (err != 0)
                    {
                        ErrorHandler.HandleNotateError(err);
                    }
                    // Narrowed from long to int. It is returned even after a reported error, with
                    // whatever the native call left in data.
                    return (int)data;
                }
                else
                {
                    // Not connected: the error is reported, and 0 is returned if the handler
                    // returns.
                    ErrorHandler.HandleNotateError(NotateXpressResult.Error_ObjectNotConnected);
                }
                return 0;
            }
            set
            {
                if (Connected)
                {
                    int err;
                    if (LayerBased)
                    {
                        // The int is widened to ulong without a range check, so a negative width
                        // wraps; for example, -1 becomes 0xFFFFFFFFFFFFFFFF.
                        err = WorkerImports.WrkrSetToolAttributeLong(NotateId, LayerId, ToolType.ANNOTATION_UNICODE_BUTTON, (int)AnnotationType.TYPE_UBUTTON_PENWIDTH, (ulong)value);
                    }
                    else
                    {
                        err = WorkerImports.WrkrSetToolDefaultAttribute(NotateId, ToolType.ANNOTATION_UNICODE_BUTTON, (int)AnnotationType.TYPE_UBUTTON_PENWIDTH, (ulong)value);
                    }
                    if (err != 0)
                    {
                        ErrorHandler.HandleNotateError(err);
                        // Returns right after reporting; nothing follows in the setter, so this
                        // has the same effect as falling through.
                        return;
                    }
                }
                else
                {
                    ErrorHandler.HandleNotateError(NotateXpressResult.Error_ObjectNotConnected);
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
                // Starts empty and is passed by ref for the native getter to fill. It is returned
                // as it stands if the call reports an error.
                String outData = "";
                if (Connected)
                {
                    int err;
                    if (LayerBased)
                    {
                        err = WorkerImports.WrkrGetToolAttributeString(NotateId, LayerId, ToolType.ANNOTATION_UNICODE_BUTTON, (int)AnnotationType.TYPE_UBUTTON_TEXT, ref outData);
                    }
                    else
                    {
                        err = WorkerImports.WrkrGetToolDefaultAttributeString(NotateId, ToolType.ANNOTATION_UNICODE_BUTTON, (int)AnnotationType.TYPE_UBUTTON_TEXT, ref outData);
                    }
                    if (err != 0)
                    {
                        ErrorHandler.HandleNotateError(err);
                    }
                    return outData;
                }
                else
                {
                    ErrorHandler.HandleNotateError(NotateXpressResult.Error_ObjectNotConnected);
                }
                return "";
            }
            set
            {
                if (Connected)
                {
                    int err;
                    if (LayerBased)
                    {
                        // The string goes to the native setter as given, with no null check here.
                        err = WorkerImports.WrkrSetToolAttributeString(NotateId, LayerId, ToolType.ANNOTATION_UNICODE_BUTTON, (int)AnnotationType.TYPE_UBUTTON_TEXT, value);
                    }
                    else
                    {
                        err = WorkerImports.WrkrSetToolDefaultAttributeString(NotateId, ToolType.ANNOTATION_UNICODE_BUTTON, (int)AnnotationType.TYPE_UBUTTON_TEXT, value);
                    }
                    if (err != 0)
                    {
                        ErrorHandler.HandleNotateError(err);
                        return;
                    }
                }
                else
                {
                    ErrorHandler.HandleNotateError(NotateXpressResult.Error_ObjectNotConnected);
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
                int err = 0;
                IntPtr hFont;
                // Made up front as the fallback for the unconnected path; on the connected path it
                // is disposed and replaced.
                Font tmpLogFont = new Font("Courier New", 12);
                if (Connected)
                {
                    if (LayerBased)
                    {
                        // Fonts use dedicated layer and default-button font calls rather than the
                        // attribute calls, and come back as an HFONT.
                        err = WorkerImports.WrkrGetLayerFont(NotateId, LayerId, ToolType.ANNOTATION_UNICODE_BUTTON, out hFont);
                    }
                    else
                    {
                        err = WorkerImports.WrkrGetDefaultButtonFont(NotateId, out hFont);
                    }
                    if (err != 0)
                    {
                        ErrorHandler.HandleNotateError(err);
                    }
                    tmpLogFont.Dispose();
                    // The managed Font is built from the HFONT, and the handle is then deleted.
                    // Each connected read returns a new Font that the caller owns and should
                    // dispose.
                    tmpLogFont = HelperNX.FontFromHfont(hFont);
                    WorkerImports.DeleteObject(hFont);
                    return tmpLogFont;
                }
                else
                {
                    ErrorHandler.HandleNotateError(NotateXpressResult.Error_ObjectNotConnected);
                }
                // Not connected: the caller gets the Courier New 12 fallback, which is also a new
                // object to dispose.
                return tmpLogFont;
            }
            set
            {
                // Null is rejected before the connection check, so it throws even when not
                // connected.
                if (value == null)
                {
                    throw new ArgumentNullException("value", "TextFont");
                }
                if (Connected)
                {
                    int err;
                    if (LayerBased)
                    {
                        // Each branch creates its own HFONT and deletes it right after the native
                        // call, before errors are handled, so the handle is freed on either path.
                        // The caller's Font is neither kept nor disposed.
                        IntPtr hFont = value.ToHfont();
                        err = WorkerImports.WrkrSetLayerFont(NotateId, LayerId, ToolType.ANNOTATION_UNICODE_BUTTON, hFont);
                        WorkerImports.DeleteObject(hFont);
                    }
                    else
                    {
                        IntPtr hFont = value.ToHfont();
                        err = WorkerImports.WrkrSetDefaultButtonFont(NotateId, hFont);
                        WorkerImports.DeleteObject(hFont);
                    }
                    if (err != 0)
                    {
                        ErrorHandler.HandleNotateError(err);
                        return;
                    }
                }
                else
                {
                    ErrorHandler.HandleNotateError(NotateXpressResult.Error_ObjectNotConnected);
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
                // Black is the result when not connected; Color's default value is overwritten at
                // once.
                Color dColor = new Color();
                long data = 0;
                dColor = Color.Black;
                if (Connected)
                {
                    int err;
                    if (LayerBased)
                    {
                        err = WorkerImports.WrkrGetToolAttributeLong(NotateId, LayerId, ToolType.ANNOTATION_UNICODE_BUTTON, (int)AnnotationType.TYPE_UBUTTON_BEVEL_LIGHT_COLOR, out data);
                    }
                    else
                    {
                        err = WorkerImports.WrkrGetToolDefaultAttribute(NotateId, ToolType.ANNOTATION_UNICODE_BUTTON, (int)AnnotationType.TYPE_UBUTTON_BEVEL_LIGHT_COLOR, out data);
                    }
                    // The long is narrowed to int and read as COLORREF by FromOle; for example,
                    // 0x00FF0000 gives R 0, G 0, B 255. The conversion runs before err is checked,
                    // so on error it reflects whatever the call left in data, which starts at 0
                    // (black).
                    dColor = ColorTranslator.FromOle((int)data);
                    if (err != 0)
                    {
                        ErrorHandler.HandleNotateError(err);
                    }
                    return dColor;
                }
                else
                {
                    ErrorHandler.HandleNotateError(NotateXpressResult.Error_ObjectNotConnected);
                }
                return dColor;
            }
            set
            {
                if (Connected)
                {
                    int err;
                    if (LayerBased)
                    {
                        // ToWin32 drops alpha, and the int result is widened to ulong for the
                        // native setter.
                        err = WorkerImports.WrkrSetToolAttributeLong(NotateId, LayerId, ToolType.ANNOTATION_UNICODE_BUTTON, (int)AnnotationType.TYPE_UBUTTON_BEVEL_LIGHT_COLOR, (ulong)ColorTranslator.ToWin32(value));
                    }
                    else
                    {
                        err = WorkerImports.WrkrSetToolDefaultAttribute(NotateId, ToolType.ANNOTATION_UNICODE_BUTTON, (int)AnnotationType.TYPE_UBUTTON_BEVEL_LIGHT_COLOR, (ulong)ColorTranslator.ToWin32(value));
                    }
                    if (err != 0)
                    {
                        ErrorHandler.HandleNotateError(err);
                        return;
                    }
                }
                else
                {
                    ErrorHandler.HandleNotateError(NotateXpressResult.Error_ObjectNotConnected);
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
                Color dColor = new Color();
                long data = 0;
                // Black is the result when not connected.
                dColor = Color.Black;
                if (Connected)
                {
                    int err;
                    if (LayerBased)
                    {
                        // Same choice between layer and instance, and the same COLORREF read, as
                        // BevelLightColor.
                        err = WorkerImports.WrkrGetToolAttributeLong(NotateId, LayerId, ToolType.ANNOTATION_UNICODE_BUTTON, (int)AnnotationType.TYPE_UBUTTON_TEXTCOLOR, out data);
                    }
                    else
                    {
                        err = WorkerImports.WrkrGetToolDefaultAttribute(NotateId, ToolType.ANNOTATION_UNICODE_BUTTON, (int)AnnotationType.TYPE_UBUTTON_TEXTCOLOR, out data);
                    }
                    dColor = ColorTranslator.FromOle((int)data);
                    if (err != 0)
                    {
                        ErrorHandler.HandleNotateError(err);
                    }
                    return dColor;
                }
                else
                {
                    ErrorHandler.HandleNotateError(NotateXpressResult.Error_ObjectNotConnected);
                }
                return dColor;
            }
            set
            {
                if (Connected)
                {
                    int err;
                    if (LayerBased)
                    {
                        // Written as a COLORREF through the same conversion as the other color
                        // setters.
                        err = WorkerImports.WrkrSetToolAttributeLong(NotateId, LayerId, ToolType.ANNOTATION_UNICODE_BUTTON, (int)AnnotationType.TYPE_UBUTTON_TEXTCOLOR, (ulong)ColorTranslator.ToWin32(value));
                    }
                    else
                    {
                        err = WorkerImports.WrkrSetToolDefaultAttribute(NotateId, ToolType.ANNOTATION_UNICODE_BUTTON, (int)AnnotationType.TYPE_UBUTTON_TEXTCOLOR, (ulong)ColorTranslator.ToWin32(value));
                    }
                    if (err != 0)
                    {
                        ErrorHandler.HandleNotateError(err);
                        return;
                    }
                }
                else
                {
                    ErrorHandler.HandleNotateError(NotateXpressResult.Error_ObjectNotConnected);
                }
            }
        }

        /// <summary>
        ///   Background Color of text button.
        /// </summary>
        public Color BackColor
        {
            get
            {
                Color dColor = new Color();
                long data = 0;
                // Black is the result when not connected.
                dColor = Color.Black;
                if (Connected)
                {
                    int err;
                    if (LayerBased)
                    {
                        // Same choice between layer and instance, and the same COLORREF read, as
                        // BevelLightColor.
                        err = WorkerImports.WrkrGetToolAttributeLong(NotateId, LayerId, ToolType.ANNOTATION_UNICODE_BUTTON, (int)AnnotationType.TYPE_UBUTTON_BACKCOLOR, out data);
                    }
                    else
                    {
                        err = WorkerImports.WrkrGetToolDefaultAttribute(NotateId, ToolType.ANNOTATION_UNICODE_BUTTON, (int)AnnotationType.TYPE_UBUTTON_BACKCOLOR, out data);
                    }
                    dColor = ColorTranslator.FromOle((int)data);
                    if (err != 0)
                    {
                        ErrorHandler.HandleNotateError(err);
                    }
                    return dColor;
                }
                else
                {
                    ErrorHandler.HandleNotateError(NotateXpressResult.Error_ObjectNotConnected);
                }
                return dColor;
            }
            set
            {
                if (Connected)
                {
                    int err;
                    if (LayerBased)
                    {
                        // Written as a COLORREF through the same conversion as the other color
                        // setters.
                        err = WorkerImports.WrkrSetToolAttributeLong(NotateId, LayerId, ToolType.ANNOTATION_UNICODE_BUTTON, (int)AnnotationType.TYPE_UBUTTON_BACKCOLOR, (ulong)ColorTranslator.ToWin32(value));
                    }
                    else
                    {
                        err = WorkerImports.WrkrSetToolDefaultAttribute(NotateId, ToolType.ANNOTATION_UNICODE_BUTTON, (int)AnnotationType.TYPE_UBUTTON_BACKCOLOR, (ulong)ColorTranslator.ToWin32(value));
                    }
                    if (err != 0)
                    {
                        ErrorHandler.HandleNotateError(err);
                        return;
                    }
                }
                else
                {
                    ErrorHandler.HandleNotateError(NotateXpressResult.Error_ObjectNotConnected);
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
                Color dColor = new Color();
                long data = 0;
                // Black is the result when not connected.
                dColor = Color.Black;
                if (Connected)
                {
                    int err;
                    if (LayerBased)
                    {
                        // Same choice between layer and instance, and the same COLORREF read, as
                        // BevelLightColor.
                        err = WorkerImports.WrkrGetToolAttributeLong(NotateId, LayerId, ToolType.ANNOTATION_UNICODE_BUTTON, (int)AnnotationType.TYPE_UBUTTON_BEVEL_SHADOW_COLOR, out data);
                    }
                    else
                    {
                        err = WorkerImports.WrkrGetToolDefaultAttribute(NotateId, ToolType.ANNOTATION_UNICODE_BUTTON, (int)AnnotationType.TYPE_UBUTTON_BEVEL_SHADOW_COLOR, out data);
                    }
                    dColor = ColorTranslator.FromOle((int)data);
                    if (err != 0)
                    {
                        ErrorHandler.HandleNotateError(err);
                    }
                    return dColor;
                }
                else
                {
                    ErrorHandler.HandleNotateError(NotateXpressResult.Error_ObjectNotConnected);
                }
                return dColor;
            }
            set
            {
                if (Connected)
                {
                    int err;
                    if (LayerBased)
                    {
                        // Written as a COLORREF through the same conversion as the other color
                        // setters.
                        err = WorkerImports.WrkrSetToolAttributeLong(NotateId, LayerId, ToolType.ANNOTATION_UNICODE_BUTTON, (int)AnnotationType.TYPE_UBUTTON_BEVEL_SHADOW_COLOR, (ulong)ColorTranslator.ToWin32(value));
                    }
                    else
                    {
                        err = WorkerImports.WrkrSetToolDefaultAttribute(NotateId, ToolType.ANNOTATION_UNICODE_BUTTON, (int)AnnotationType.TYPE_UBUTTON_BEVEL_SHADOW_COLOR, (ulong)ColorTranslator.ToWin32(value));
                    }
                    if (err != 0)
                    {
                        ErrorHandler.HandleNotateError(err);
                        return;
                    }
                }
                else
                {
                    ErrorHandler.HandleNotateError(NotateXpressResult.Error_ObjectNotConnected);
                }
            }
        }

        /// <summary>
        ///   Sets the AutoSize flags for when the text button is resized.
        /// </summary>
        public AutoSize AutoSize
        {
            get
            {
                // Gets a value only on the connected path; the unconnected path returns
                // AutoSize.None instead.
                AutoSize data;
                long tmpData = 0;
                if (Connected)
                {
                    int err;
                    if (LayerBased)
                    {
                        err = WorkerImports.WrkrGetToolAttributeLong(NotateId, LayerId, ToolType.ANNOTATION_UNICODE_BUTTON, (int)AnnotationType.TYPE_UBUTTON_AUTOSIZE, out tmpData);
                    }
                    else
                    {
                        err = WorkerImports.WrkrGetToolDefaultAttribute(NotateId, ToolType.ANNOTATION_UNICODE_BUTTON, (int)AnnotationType.TYPE_UBUTTON_AUTOSIZE, out tmpData);
                    }
                    if (err != 0)
                    {
                        ErrorHandler.HandleNotateError(err);
                    }
                    // The native long is cast through int to AutoSize without being checked
                    // against the defined members. It is returned even after a reported error.
                    data = (AutoSize)(int)tmpData;
                    return data;
                }
                else
                {
                    ErrorHandler.HandleNotateError(NotateXpressResult.Error_ObjectNotConnected);
                }
                // Not connected: the error is reported, and None is returned if the handler
                // returns.
                return AutoSize.None;
            }
            set
            {
                if (Connected)
                {
                    int err;
                    if (LayerBased)
                    {
                        // Sent as the enum's int value widened to ulong, the same encoding
                        // ButtonTool uses for its own AutoSize.
                        err = WorkerImports.WrkrSetToolAttributeLong(NotateId, LayerId, ToolType.ANNOTATION_UNICODE_BUTTON, (int)AnnotationType.TYPE_UBUTTON_AUTOSIZE, (ulong)(int)value);
                    }
                    else
                    {
                        err = WorkerImports.WrkrSetToolDefaultAttribute(NotateId, ToolType.ANNOTATION_UNICODE_BUTTON, (int)AnnotationType.TYPE_UBUTTON_AUTOSIZE, (ulong)(int)value);
                    }
                    if (err != 0)
                    {
                        ErrorHandler.HandleNotateError(err);
                        return;
                    }
                }
                else
                {
                    ErrorHandler.HandleNotateError(NotateXpressResult.Error_ObjectNotConnected);
                }
            }
        }
	}
}
