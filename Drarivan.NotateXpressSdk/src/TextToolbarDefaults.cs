/*
 * Wraps the Text tool's default attributes as typed properties that read and write them through
 * native WorkerImports calls. Every accessor follows one path. If Connected is false, it reports
 * NXERR_SDKNOTINIT to ErrorHandler.HandleNotateError, and a getter then returns a fixed fallback.
 * Otherwise LayerBased chooses between a per-layer call keyed by NotateId and LayerId and a
 * control-wide default call keyed by NotateId alone. Both calls name the tool as TBAT_TEXT plus
 * one NXA_ attribute id, and any result code other than Success goes to the same error handler.
 * The class keeps no fields of its own, so every read and write goes to the native side.
 */
namespace Drarivan.NotateXpressSdk
{
	using System;
	using System.Drawing;

	/// <summary>
	/// Provides access to the Text toolbar defaults for each layer.
	/// </summary>
	/// <remarks>
	/// The default settings are the settings that will be applied to all new images being edited.  They are applied
	/// by calling the NotateXpressCtl.SetDefaults method.
	/// </remarks>
	/// <seealso cref="Toolbar">Toolbar Settings</seealso> <seealso cref="NotateXpressCtl.SaveDefaults">NotateXpressCtl.SaveDefaults</seealso>
	/// <seealso cref="NotateXpressCtl.SetDefaults">NotateXpressCtl.SetDefaults</seealso> <seealso cref="NotateXpressCtl.LoadDefaults">NotateXpressCtl.LoadDefaults</seealso>
	public class TextToolbarDefaults : BaseToolbarDefaults
	{
		/// <summary>
		/// Default object constructor
		/// </summary>
		public TextToolbarDefaults()
		{
		}

		/// <summary>
		/// Width of the Text toolbar button's insertion point.
		/// </summary>
		public int PenWidth
		{
			// Reads the width as a 64-bit long through the out argument. The layer branch uses the
			// Long entry point, while the default branch uses the untyped
			// WrkrGetToolDefaultAttribute. This class uses that untyped call for every numeric,
			// color and enum default.
			get
			{
				long ret = 0;
				if (Connected)
				{
					int _ret;
					if (this.LayerBased)
						_ret = WorkerImports.WrkrGetToolAttributeLong(this.NotateId, this.LayerId, WorkerImports.TBAT_TEXT, WorkerImports.NXA_PEN_WIDTH, out ret);
					else
						_ret = WorkerImports.WrkrGetToolDefaultAttribute(this.NotateId, WorkerImports.TBAT_TEXT, WorkerImports.NXA_PEN_WIDTH, out ret);
					// The error is reported before the value is returned. If the handler returns
					// instead of throwing, whatever the call wrote into ret is still returned.
					if (_ret != (int)NotateXpress.ErrorsEnum.Success)
						ErrorHandler.HandleNotateError(_ret);
					// In the default unchecked context the cast keeps only the low 32 bits of the
					// long, so a stored 12 comes back as 12.
					return (int)ret;
				}
				else
				{
					// When not connected, nothing reaches the native side. The error is raised
					// and, if the handler returns, the getter yields 0.
					ErrorHandler.HandleNotateError(WorkerImports.NXERR_SDKNOTINIT);
					return 0;
				}
			}
			// The int is widened to ulong for both native setters. The layer branch goes through
			// the Long setter and the default branch through the untyped
			// WrkrSetToolDefaultAttribute, the same split the getter uses.
			set
			{
				if (Connected)
				{
					int ret;
					if (this.LayerBased)
						ret = WorkerImports.WrkrSetToolAttributeLong(this.NotateId, this.LayerId, WorkerImports.TBAT_TEXT, WorkerImports.NXA_PEN_WIDTH, (ulong)value);
					else
						ret = WorkerImports.WrkrSetToolDefaultAttribute(this.NotateId, WorkerImports.TBAT_TEXT, WorkerImports.NXA_PEN_WIDTH, (ulong)value);

					if (ret != (int)NotateXpress.ErrorsEnum.Success)
						ErrorHandler.HandleNotateError(ret);
				}
				else
				{
					// A write made while disconnected is not stored anywhere. It is only reported
					// as NXERR_SDKNOTINIT, so setting it again after connecting is needed.
					ErrorHandler.HandleNotateError(WorkerImports.NXERR_SDKNOTINIT);
				}
			}
		}
	
		/// <summary>
		/// The default text string.
		/// </summary>
		public string Text
		{
			get
			{
				// Initialized to the empty string because a ref argument must be definitely
				// assigned. It is also the value returned if the native call does not replace it.
				string _string = "";
				if (Connected)
				{
					int ret;
					if (this.LayerBased)
					{
						// Strings go through the dedicated String entry points on both branches,
						// not the numeric ones used by the other properties.
						ret = WorkerImports.WrkrGetToolAttributeString(this.NotateId, this.LayerId, WorkerImports.TBAT_TEXT, WorkerImports.NXA_TEXT, ref _string);
					}
					else
					{
						ret = WorkerImports.WrkrGetToolDefaultAttributeString(this.NotateId, WorkerImports.TBAT_TEXT, WorkerImports.NXA_TEXT, ref _string);
					}
					if (ret != (int)NotateXpress.ErrorsEnum.Success)
						ErrorHandler.HandleNotateError(ret);
					return _string;
				}
				else
				{
					ErrorHandler.HandleNotateError(WorkerImports.NXERR_SDKNOTINIT);
					// A disconnected read returns the empty string, so the result alone does not
					// show whether the control was connected.
					return "";
				}
			}
			// No null check is made here, unlike the TextFont setter; the value is handed to the
			// String setter as it is.
			set
			{
				if (Connected)
				{
					int ret;
					if (this.LayerBased)
						ret = WorkerImports.WrkrSetToolAttributeString(this.NotateId, this.LayerId, WorkerImports.TBAT_TEXT, WorkerImports.NXA_TEXT, value);
					else
						ret = WorkerImports.WrkrSetToolDefaultAttributeString(this.NotateId, WorkerImports.TBAT_TEXT, WorkerImports.NXA_TEXT, value);

					if (ret != (int)NotateXpress.ErrorsEnum.Success)
						ErrorHandler.HandleNotateError(ret);
				}
				else
				{
					ErrorHandler.HandleNotateError(WorkerImports.NXERR_SDKNOTINIT);
				}
			}
		}

		/// <summary>
		/// The default font used.
		/// </summary>
		public Font TextFont
		{
			// A Courier New 12-point Font is always built first. When disconnected it is the value
			// returned; when connected it is disposed and replaced. Each read therefore returns a
			// new Font object, which the caller is left to dispose.
			get
			{
				int ret = 0;
				IntPtr hFont;
				Font _font = new Font("Courier New", (float)12.00);

				if (Connected)
				{
					// The layer branch reads through a layer-font call scoped to TBAT_TEXT. The
					// default branch uses a text-specific call that takes no tool or layer id.
					if (this.LayerBased)
						ret = WorkerImports.WrkrGetLayerFont(this.NotateId, this.LayerId, WorkerImports.TBAT_TEXT, out hFont);
					else
						ret = WorkerImports.WrkrGetDefaultTextFont(this.NotateId, out hFont);
				
					if (ret != (int)NotateXpress.ErrorsEnum.Success)
						ErrorHandler.HandleNotateError(ret);

					// The placeholder is disposed before the variable is overwritten, so its GDI+
					// resources are not left behind on the connected path.
					_font.Dispose();
					// Builds the returned managed Font from the native font handle that the call
					// above wrote into hFont.
					_font = HelperNX.FontFromHfont(hFont);
					// The native handle is passed to DeleteObject once it has been converted, so
					// it is not kept past this read.
					WorkerImports.DeleteObject(hFont);

					return _font;
				}
				else
				{
					ErrorHandler.HandleNotateError(WorkerImports.NXERR_SDKNOTINIT);
					// A disconnected read returns the Courier New 12-point placeholder rather than
					// null.
					return _font;
				}
			}
			set
			{
				// The null check runs before the Connected check. A null font therefore throws
				// ArgumentNullException whether or not the control is connected, and no native
				// call is made.
				if (null == value)
				{
					throw new ArgumentNullException("value", "TextFont");
				}

				if (Connected)
				{
					int ret;
					if (this.LayerBased)
					{
						// Font.ToHfont allocates a new GDI font handle that the caller must free.
						// Each branch creates one, hands it to its native setter and frees it
						// straight away, before the result code is checked.
						IntPtr hFont = value.ToHfont();
						ret = WorkerImports.WrkrSetLayerFont(this.NotateId, this.LayerId, WorkerImports.TBAT_TEXT, hFont);
						WorkerImports.DeleteObject(hFont);
					}
					else
					{
						IntPtr hFont = value.ToHfont();
						ret = WorkerImports.WrkrSetDefaultTextFont(this.NotateId, hFont);		
						WorkerImports.DeleteObject(hFont);
					}
					if (ret != (int)NotateXpress.ErrorsEnum.Success)
						ErrorHandler.HandleNotateError(ret);
				}
				else
				{
					ErrorHandler.HandleNotateError(WorkerImports.NXERR_SDKNOTINIT);
				}
			}
		}
		
		/// <summary>
		/// If true, the text will be highlighted with the back color.
		/// </summary>
		public bool HighlightBack
		{
			get
			{
				// Starts as false, which is also the value a disconnected read returns.
				bool _enabled = false;
				if (Connected)
				{
					int ret;
					// Bool attributes use the Bool entry points on both branches, and the out
					// value is returned directly with no conversion.
					if (this.LayerBased)
						ret = WorkerImports.WrkrGetToolAttributeBool(this.NotateId, this.LayerId, WorkerImports.TBAT_TEXT, WorkerImports.NXA_HIGHLIGHTBACK, out _enabled);
					else
						ret = WorkerImports.WrkrGetToolDefaultAttributeBool(this.NotateId, WorkerImports.TBAT_TEXT, WorkerImports.NXA_HIGHLIGHTBACK, out _enabled);
					if (ret != (int)NotateXpress.ErrorsEnum.Success)
						ErrorHandler.HandleNotateError(ret);
					return _enabled;
				}
				else
				{
					ErrorHandler.HandleNotateError(WorkerImports.NXERR_SDKNOTINIT);
					// A disconnected read returns false, the same value as a stored false, so the
					// result does not reveal the failure.
					return false;
				}
			}
			set
			{
				if (Connected)
				{
					int ret;
					if (this.LayerBased)
						ret = WorkerImports.WrkrSetToolAttributeBool(this.NotateId, this.LayerId, WorkerImports.TBAT_TEXT, WorkerImports.NXA_HIGHLIGHTBACK, value);
					else
						ret = WorkerImports.WrkrSetToolDefaultAttributeBool(this.NotateId, WorkerImports.TBAT_TEXT, WorkerImports.NXA_HIGHLIGHTBACK, value);

					if (ret != (int)NotateXpress.ErrorsEnum.Success)
						ErrorHandler.HandleNotateError(ret);
				}
				else
				{
					ErrorHandler.HandleNotateError(WorkerImports.NXERR_SDKNOTINIT);
				}
			}
		}

		/// <summary>
		/// If true, the text is created as a TMS note.
		/// </summary>
		public bool TMSNote
		{
			get
			{
				// Same shape as HighlightBack; only the attribute id differs, NXA_TMSNOTE in place
				// of NXA_HIGHLIGHTBACK.
				bool _enabled = false;
				if (Connected)
				{
					int ret;
					if (this.LayerBased)
						ret = WorkerImports.WrkrGetToolAttributeBool(this.NotateId, this.LayerId, WorkerImports.TBAT_TEXT, WorkerImports.NXA_TMSNOTE, out _enabled);
					else
						ret = WorkerImports.WrkrGetToolDefaultAttributeBool(this.NotateId, WorkerImports.TBAT_TEXT, WorkerImports.NXA_TMSNOTE, out _enabled);
					if (ret != (int)NotateXpress.ErrorsEnum.Success)
						ErrorHandler.HandleNotateError(ret);
					return _enabled;
				}
				else
				{
					ErrorHandler.HandleNotateError(WorkerImports.NXERR_SDKNOTINIT);
					return false;
				}
			}
			// Both branches write through the Bool setters with NXA_TMSNOTE, and a write made
			// while disconnected is only reported.
			set
			{
				if (Connected)
				{
					int ret;
					if (this.LayerBased)
						ret = WorkerImports.WrkrSetToolAttributeBool(this.NotateId, this.LayerId, WorkerImports.TBAT_TEXT, WorkerImports.NXA_TMSNOTE, value);
					else
						ret = WorkerImports.WrkrSetToolDefaultAttributeBool(this.NotateId, WorkerImports.TBAT_TEXT, WorkerImports.NXA_TMSNOTE, value);

					if (ret != (int)NotateXpress.ErrorsEnum.Success)
						ErrorHandler.HandleNotateError(ret);
				}
				else
				{
					ErrorHandler.HandleNotateError(WorkerImports.NXERR_SDKNOTINIT);
				}
			}
		}

		/// <summary>
		/// Color used for the text insertion point.
		/// </summary>
		public Color PenColor
		{
			get
			{
				// The new Color() is replaced at once by Color.Black, which becomes the value
				// returned when disconnected.
				Color _color = new Color();
				long ret = 0;
				_color = Color.Black;
				if (Connected)
				{
					int _ret;
					if (this.LayerBased)
						_ret = WorkerImports.WrkrGetToolAttributeLong(this.NotateId, this.LayerId, WorkerImports.TBAT_TEXT, WorkerImports.NXA_PEN_COLOR, out ret);
					else
						_ret = WorkerImports.WrkrGetToolDefaultAttribute(this.NotateId, WorkerImports.TBAT_TEXT, WorkerImports.NXA_PEN_COLOR, out ret);
					// The conversion runs before the result code is checked. The long is read as
					// an OLE color, so 255 (0x0000FF) becomes red, because the low byte holds the
					// red channel.
					_color = ColorTranslator.FromOle((int)ret);
					if (_ret != (int)NotateXpress.ErrorsEnum.Success)
						ErrorHandler.HandleNotateError(_ret);
					return _color;
				}
				else
				{
					ErrorHandler.HandleNotateError(WorkerImports.NXERR_SDKNOTINIT);
					return _color;
				}
			}
			set
			{	
				if (Connected)
				{
					int ret;
					// ToWin32 packs the color as 0x00BBGGRR, so Color.Red becomes 255, which is
					// then widened to ulong. Alpha is not part of that packing, so transparency
					// does not reach the native side.
					if (this.LayerBased)
						ret = WorkerImports.WrkrSetToolAttributeLong(this.NotateId, this.LayerId, WorkerImports.TBAT_TEXT, WorkerImports.NXA_PEN_COLOR, (ulong)ColorTranslator.ToWin32(value));
					else
						ret = WorkerImports.WrkrSetToolDefaultAttribute(this.NotateId, WorkerImports.TBAT_TEXT, WorkerImports.NXA_PEN_COLOR, (ulong)ColorTranslator.ToWin32(value));

					if (ret != (int)NotateXpress.ErrorsEnum.Success)
						ErrorHandler.HandleNotateError(ret);
				}
				else
				{
					ErrorHandler.HandleNotateError(WorkerImports.NXERR_SDKNOTINIT);
				}
			}
		}

		/// <summary>
		/// Color used for the text.
		/// </summary>
		public Color TextColor
		{
			// Same conversion pair as PenColor: FromOle on read and ToWin32 on write, against
			// NXA_TEXT_COLOR.
			get
			{
				Color _color = new Color();
				long ret = 0;
				_color = Color.Black;
				if (Connected)
				{
					int _ret;
					if (this.LayerBased)
						_ret = WorkerImports.WrkrGetToolAttributeLong(this.NotateId, this.LayerId, WorkerImports.TBAT_TEXT, WorkerImports.NXA_TEXT_COLOR, out ret);
					else
						_ret = WorkerImports.WrkrGetToolDefaultAttribute(this.NotateId, WorkerImports.TBAT_TEXT, WorkerImports.NXA_TEXT_COLOR, out ret);
					// Converted before the error check, as in PenColor.
					_color = ColorTranslator.FromOle((int)ret);
					if (_ret != (int)NotateXpress.ErrorsEnum.Success)
						ErrorHandler.HandleNotateError(_ret);
					return _color;
				}
				else
				{
					ErrorHandler.HandleNotateError(WorkerImports.NXERR_SDKNOTINIT);
					return _color;
				}
			}
			set
			{
				if (Connected)
				{
					int ret;
					if (this.LayerBased)
						ret = WorkerImports.WrkrSetToolAttributeLong(this.NotateId, this.LayerId, WorkerImports.TBAT_TEXT, WorkerImports.NXA_TEXT_COLOR, (ulong)ColorTranslator.ToWin32(value));
					else
						ret = WorkerImports.WrkrSetToolDefaultAttribute(this.NotateId, WorkerImports.TBAT_TEXT, WorkerImports.NXA_TEXT_COLOR, (ulong)ColorTranslator.ToWin32(value));

					if (ret != (int)NotateXpress.ErrorsEnum.Success)
						ErrorHandler.HandleNotateError(ret);
				}
				else
				{
					ErrorHandler.HandleNotateError(WorkerImports.NXERR_SDKNOTINIT);
				}
			}
		}

		/// <summary>
		/// Color used for the back of the text.
		/// </summary>
		public Color BackColor
		{
			// Black is the disconnected fallback here as well.
			get
			{
				Color _color = new Color();
				long ret = 0;
				_color = Color.Black;
				if (Connected)
				{
					int _ret;
					if (this.LayerBased)
						_ret = WorkerImports.WrkrGetToolAttributeLong(this.NotateId, this.LayerId, WorkerImports.TBAT_TEXT, WorkerImports.NXA_BACKCOLOR, out ret);
					else
						_ret = WorkerImports.WrkrGetToolDefaultAttribute(this.NotateId, WorkerImports.TBAT_TEXT, WorkerImports.NXA_BACKCOLOR, out ret);
					// Read as an OLE color; 0 converts to black, with all three channels at zero.
					_color = ColorTranslator.FromOle((int)ret);
					if (_ret != (int)NotateXpress.ErrorsEnum.Success)
						ErrorHandler.HandleNotateError(_ret);
					return _color;
				}
				else
				{
					ErrorHandler.HandleNotateError(WorkerImports.NXERR_SDKNOTINIT);
					return _color;
				}
			}
			set
			{
				if (Connected)
				{
					int ret;
					// Written as a Win32 color value, so a red background is sent as 255 and a
					// white one as 0xFFFFFF.
					if (this.LayerBased)
						ret = WorkerImports.WrkrSetToolAttributeLong(this.NotateId, this.LayerId, WorkerImports.TBAT_TEXT, WorkerImports.NXA_BACKCOLOR, (ulong)ColorTranslator.ToWin32(value));
					else
						ret = WorkerImports.WrkrSetToolDefaultAttribute(this.NotateId, WorkerImports.TBAT_TEXT, WorkerImports.NXA_BACKCOLOR, (ulong)ColorTranslator.ToWin32(value));

					if (ret != (int)NotateXpress.ErrorsEnum.Success)
						ErrorHandler.HandleNotateError(ret);
				}
				else
				{
					ErrorHandler.HandleNotateError(WorkerImports.NXERR_SDKNOTINIT);
				}
			}
		}

		/// <summary>
		/// Color used for the hatch lines.
		/// </summary>
		public Color HatchColor
		{
			// Same read and write pattern as the other color properties, keyed by NXA_HATCHCOLOR.
			get
			{
				Color _color = new Color();
				long ret = 0;
				_color = Color.Black;
				if (Connected)
				{
					int _ret;
					if (this.LayerBased)
						_ret = WorkerImports.WrkrGetToolAttributeLong(this.NotateId, this.LayerId, WorkerImports.TBAT_TEXT, WorkerImports.NXA_HATCHCOLOR, out ret);
					else
						_ret = WorkerImports.WrkrGetToolDefaultAttribute(this.NotateId, WorkerImports.TBAT_TEXT, WorkerImports.NXA_HATCHCOLOR, out ret);
					_color = ColorTranslator.FromOle((int)ret);
					if (_ret != (int)NotateXpress.ErrorsEnum.Success)
						ErrorHandler.HandleNotateError(_ret);
					return _color;
				}
				else
				{
					ErrorHandler.HandleNotateError(WorkerImports.NXERR_SDKNOTINIT);
					return _color;
				}
			}
			set
			{
				if (Connected)
				{
					int ret;
					if (this.LayerBased)
						ret = WorkerImports.WrkrSetToolAttributeLong(this.NotateId, this.LayerId, WorkerImports.TBAT_TEXT, WorkerImports.NXA_HATCHCOLOR, (ulong)ColorTranslator.ToWin32(value));
					else
						ret = WorkerImports.WrkrSetToolDefaultAttribute(this.NotateId, WorkerImports.TBAT_TEXT, WorkerImports.NXA_HATCHCOLOR, (ulong)ColorTranslator.ToWin32(value));

					if (ret != (int)NotateXpress.ErrorsEnum.Success)
						ErrorHandler.HandleNotateError(ret);
				}
				else
				{
					ErrorHandler.HandleNotateError(WorkerImports.NXERR_SDKNOTINIT);
				}
			}
		}

		/// <summary>
		/// Back style for the Text object. It may be transparent or opaque.
		/// </summary>
		/// <seealso cref="Drarivan.NotateXpressSdk.BackStyle">BackStyle Enumeration</seealso>
		public BackStyle BackStyle
		{
			get
			{
				BackStyle _backstyle;
				long ret = 0;
				if (Connected)
				{
					int _ret;
					if (this.LayerBased)
						_ret = WorkerImports.WrkrGetToolAttributeLong(this.NotateId, this.LayerId, WorkerImports.TBAT_TEXT, WorkerImports.NXA_BACKSTYLE, out ret);
					else
						_ret = WorkerImports.WrkrGetToolDefaultAttribute(this.NotateId, WorkerImports.TBAT_TEXT, WorkerImports.NXA_BACKSTYLE, out ret);
					if (_ret != (int)NotateXpress.ErrorsEnum.Success)
						ErrorHandler.HandleNotateError(_ret);
					// The long is cast straight to the enum with no range check. A code the native
					// side returns that BackStyle does not define still comes back as an undefined
					// BackStyle value.
					_backstyle = (BackStyle)ret;
					return _backstyle;
				}
				else
				{
					ErrorHandler.HandleNotateError(WorkerImports.NXERR_SDKNOTINIT);
					// A disconnected read returns the enum's zero value, whichever member that is.
					return (BackStyle)0;
				}
			}
			set
			{
				if (Connected)
				{
					int ret;
					// The enum's underlying value is widened to ulong unchanged and passed as the
					// attribute value.
					if (this.LayerBased)
						ret = WorkerImports.WrkrSetToolAttributeLong(this.NotateId, this.LayerId, WorkerImports.TBAT_TEXT, WorkerImports.NXA_BACKSTYLE, (ulong)value);
					else
						ret = WorkerImports.WrkrSetToolDefaultAttribute(this.NotateId, WorkerImports.TBAT_TEXT, WorkerImports.NXA_BACKSTYLE, (ulong)value);

					if (ret != (int)NotateXpress.ErrorsEnum.Success)
						ErrorHandler.HandleNotateError(ret);
				}
				else
				{
					ErrorHandler.HandleNotateError(WorkerImports.NXERR_SDKNOTINIT);
				}
			}
		}

		/// <summary>
		/// Hatch style for the show or copy text.
		/// </summary>
		/// <seealso cref="Drarivan.NotateXpressSdk.HatchStyle">HatchStyle Enumeration</seealso>
		public HatchStyle HatchStyle
		{
			get
			{
				HatchStyle _hatchstyle;
				long ret = 0;
				if (Connected)
				{
					int _ret;
					if (this.LayerBased)
						_ret = WorkerImports.WrkrGetToolAttributeLong(this.NotateId, this.LayerId, WorkerImports.TBAT_TEXT, WorkerImports.NXA_HATCHSTYLE, out ret);
					else
						_ret = WorkerImports.WrkrGetToolDefaultAttribute(this.NotateId, WorkerImports.TBAT_TEXT, WorkerImports.NXA_HATCHSTYLE, out ret);
					if (_ret != (int)NotateXpress.ErrorsEnum.Success)
						ErrorHandler.HandleNotateError(_ret);
					// Cast without validation, like BackStyle.
					_hatchstyle = (HatchStyle)ret;
					return _hatchstyle;
				}
				else
				{
					ErrorHandler.HandleNotateError(WorkerImports.NXERR_SDKNOTINIT);
					// The zero value of HatchStyle is the disconnected fallback.
					return (HatchStyle)0;
				}
			}
			set
			{
				if (Connected)
				{
					int ret;
					if (this.LayerBased)
						ret = WorkerImports.WrkrSetToolAttributeLong(this.NotateId, this.LayerId, WorkerImports.TBAT_TEXT, WorkerImports.NXA_HATCHSTYLE, (ulong)value);
					else
						ret = WorkerImports.WrkrSetToolDefaultAttribute(this.NotateId, WorkerImports.TBAT_TEXT, WorkerImports.NXA_HATCHSTYLE, (ulong)value);

					if (ret != (int)NotateXpress.ErrorsEnum.Success)
						ErrorHandler.HandleNotateError(ret);
				}
				else
				{
					ErrorHandler.HandleNotateError(WorkerImports.NXERR_SDKNOTINIT);
				}
			}
		}

		/// <summary>
		/// Window sizing behavior for the Text tool's window.
		/// </summary>
		/// <seealso cref="Drarivan.NotateXpressSdk.AutoSize">AutoSize Enumeration</seealso>
		public AutoSize AutoSize
		{
			get
			{
				AutoSize _autosize;
				long ret = 0;
				if (Connected)
				{
					int _ret;
					if (this.LayerBased)
						_ret = WorkerImports.WrkrGetToolAttributeLong(this.NotateId, this.LayerId, WorkerImports.TBAT_TEXT, WorkerImports.NXA_AUTOSIZE, out ret);
					else
						_ret = WorkerImports.WrkrGetToolDefaultAttribute(this.NotateId, WorkerImports.TBAT_TEXT, WorkerImports.NXA_AUTOSIZE, out ret);
					if (_ret != (int)NotateXpress.ErrorsEnum.Success)
						ErrorHandler.HandleNotateError(_ret);
					// Cast without validation, like the other enum properties.
					_autosize = (AutoSize)ret;
					return _autosize;
				}
				else
				{
					ErrorHandler.HandleNotateError(WorkerImports.NXERR_SDKNOTINIT);
					// Unlike the other enum properties, the disconnected fallback is written as
					// the named member AutoSize.None rather than a cast from 0.
					return AutoSize.None;
				}
			}
			set
			{
				if (Connected)
				{
					int ret;
					if (this.LayerBased)
						ret = WorkerImports.WrkrSetToolAttributeLong(this.NotateId, this.LayerId, WorkerImports.TBAT_TEXT, WorkerImports.NXA_AUTOSIZE, (ulong)value);
					else
						ret = WorkerImports.WrkrSetToolDefaultAttribute(this.NotateId, WorkerImports.TBAT_TEXT, WorkerImports.NXA_AUTOSIZE, (ulong)value);

					if (ret != (int)NotateXpress.ErrorsEnum.Success)
						ErrorHandler.HandleNotateError(ret);
				}
				else
				{
					ErrorHandler.HandleNotateError(WorkerImports.NXERR_SDKNOTINIT);
				}
			}
		}

		/// <summary>
		/// Text justification style.
		/// </summary>
		/// <seealso cref="Drarivan.NotateXpressSdk.TextJustification">TextJustification Enumeration</seealso>
		public TextJustification TextJustification
		{
			get
			{
				TextJustification _textjust;
				long ret = 0;
				if (Connected)
				{
					int _ret;
					if (this.LayerBased)
						_ret = WorkerImports.WrkrGetToolAttributeLong(this.NotateId, this.LayerId, WorkerImports.TBAT_TEXT, WorkerImports.NXA_TEXT_JUSTIFY, out ret);
					else
						_ret = WorkerImports.WrkrGetToolDefaultAttribute(this.NotateId, WorkerImports.TBAT_TEXT, WorkerImports.NXA_TEXT_JUSTIFY, out ret);
					if (_ret != (int)NotateXpress.ErrorsEnum.Success)
						ErrorHandler.HandleNotateError(_ret);
					// Any long from the native side becomes a TextJustification, whether or not a
					// member has that value.
					_textjust = (TextJustification)ret;
					return _textjust;
				}
				else
				{
					ErrorHandler.HandleNotateError(WorkerImports.NXERR_SDKNOTINIT);
					return (TextJustification)0;
				}
			}
			set
			{
				if (Connected)
				{
					int ret;
					if (this.LayerBased)
						ret = WorkerImports.WrkrSetToolAttributeLong(this.NotateId, this.LayerId, WorkerImports.TBAT_TEXT, WorkerImports.NXA_TEXT_JUSTIFY, (ulong)value);
					else
						ret = WorkerImports.WrkrSetToolDefaultAttribute(this.NotateId, WorkerImports.TBAT_TEXT, WorkerImports.NXA_TEXT_JUSTIFY, (ulong)value);

					if (ret != (int)NotateXpress.ErrorsEnum.Success)
						ErrorHandler.HandleNotateError(ret);
				}
				else
				{
					ErrorHandler.HandleNotateError(WorkerImports.NXERR_SDKNOTINIT);
				}
			}
		}

		/// <summary>
		/// WangType text type.
		/// </summary>
		/// <seealso cref="Drarivan.NotateXpressSdk.WangType">WangType Enumeration</seealso>
		public WangType WangType
		{
			get
			{
				WangType _wangtype;
				long ret = 0;
				if (Connected)
				{
					int _ret;
					if (this.LayerBased)
						_ret = WorkerImports.WrkrGetToolAttributeLong(this.NotateId, this.LayerId, WorkerImports.TBAT_TEXT, WorkerImports.NXA_WANGTYPE, out ret);
					else
						_ret = WorkerImports.WrkrGetToolDefaultAttribute(this.NotateId, WorkerImports.TBAT_TEXT, WorkerImports.NXA_WANGTYPE, out ret);
					if (_ret != (int)NotateXpress.ErrorsEnum.Success)
						ErrorHandler.HandleNotateError(_ret);
					// Cast without validation, like the other enum properties.
					_wangtype = (WangType)ret;
					return _wangtype;
				}
				else
				{
					ErrorHandler.HandleNotateError(WorkerImports.NXERR_SDKNOTINIT);
					// The zero value of WangType is the disconnected fallback.
					return (WangType)0;
				}
			}
			set
			{
				if (Connected)
				{
					int ret;
					if (this.LayerBased)
						ret = WorkerImports.WrkrSetToolAttributeLong(this.NotateId, this.LayerId, WorkerImports.TBAT_TEXT, WorkerImports.NXA_WANGTYPE, (ulong)value);
					else
						ret = WorkerImports.WrkrSetToolDefaultAttribute(this.NotateId, WorkerImports.TBAT_TEXT, WorkerImports.NXA_WANGTYPE, (ulong)value);

					if (ret != (int)NotateXpress.ErrorsEnum.Success)
						ErrorHandler.HandleNotateError(ret);
				}
				else
				{
					ErrorHandler.HandleNotateError(WorkerImports.NXERR_SDKNOTINIT);
				}
			}
		}
		
		/// <summary>
		/// If true, then this object is not selectable and moveable. 
		/// </summary>
		public bool TextLocked
		{
			get
			{
				// Starts as false, which a disconnected read returns.
				bool _enabled = false;
				if (Connected)
				{
					int ret;
					if (this.LayerBased)
						ret = WorkerImports.WrkrGetToolAttributeBool(this.NotateId, this.LayerId, WorkerImports.TBAT_TEXT, WorkerImports.NXA_TEXT_LOCKED, out _enabled);
					else
						ret = WorkerImports.WrkrGetToolDefaultAttributeBool(this.NotateId, WorkerImports.TBAT_TEXT, WorkerImports.NXA_TEXT_LOCKED, out _enabled);
					if (ret != (int)NotateXpress.ErrorsEnum.Success)
						ErrorHandler.HandleNotateError(ret);
					return _enabled;
					
				}
				else
				{
					ErrorHandler.HandleNotateError(WorkerImports.NXERR_SDKNOTINIT);
					return false;
				}
			}
			set
			{
				if (Connected)
				{
					int ret;
					// Both branches write through the Bool setters with NXA_TEXT_LOCKED, and a
					// write made while disconnected is only reported.
					if (this.LayerBased)
						ret = WorkerImports.WrkrSetToolAttributeBool(this.NotateId, this.LayerId, WorkerImports.TBAT_TEXT, WorkerImports.NXA_TEXT_LOCKED, value);
					else
						ret = WorkerImports.WrkrSetToolDefaultAttributeBool(this.NotateId, WorkerImports.TBAT_TEXT, WorkerImports.NXA_TEXT_LOCKED, value);

					if (ret != (int)NotateXpress.ErrorsEnum.Success)
						ErrorHandler.HandleNotateError(ret);
				}
				else
				{
					ErrorHandler.HandleNotateError(WorkerImports.NXERR_SDKNOTINIT);
				}
			}
		}
	}
}
