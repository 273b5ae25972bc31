using System;
using System.ComponentModel;
using Drarivan.NotateXpressSdk;
using System.Drawing;

namespace Drarivan.NotateXpressSdk
{
	/// <summary>
	/// Summary description for NotateNoteTool.
	/// </summary>
	public class NoteTool : Element, IDisposable
	{
		private const int TextAttribute = 10;
		private const int TextLockedAttribute = 37;
		private const int TextColorAttribute = 2;
		private const int BackColorAttribute = 3;
		private const int TextJustifyAttribute = 41;
		private const int WangTypeAttribute = 36719;

		/// <summary>
		/// A boolean value that internally stores whether the text is locked or not.
		/// </summary>
		private bool lclTextLocked = false;

		/// <summary>
		/// A string value that internally stores the text of the note.
		/// </summary>
		private string lclText = "";

		/// <summary>
		/// A logfont that internally stores the font of the note.
		/// </summary>
		private Font lclLogFont = new Font("Arial", 12, FontStyle.Bold);
		private bool lclIsLogFontNotateCreated = true;

		/// <summary>
		/// A Color value that internally stores the textcolor of the note.
		/// </summary>
		private Color lclTextColor;

		/// <summary>
		/// A Color value that internally stores the back color of the note.
		/// </summary>
		private Color lclBackColor;

		/// <summary>
		/// A TextJustification value that internally stores the justification of the note.
		/// </summary>
		private TextJustification lclTextJustify = TextJustification.Left;

		/// <summary>
		/// A WangType value that internally stores the wangtype of the note.
		/// </summary>
		private WangType lclWangType = WangType.TypedText;
		/// <summary>
		/// Creates a note with black text on a yellow background.
		/// </summary>
		public NoteTool()
		{
			lclTextColor = Color.Black;
			lclBackColor = Color.Yellow;
		}

		/// <summary>
		/// The SetSpecificElement creates the specific notetool.
		/// </summary>
		/// <param name="internalNotateId">The internal notate control that will be used to create the note.</param>
		/// <exception cref="NotateXpressException">if any worker function fails</exception>
		protected internal override void SetSpecificElement(IntPtr internalNotateId)
			{
			int iResult;
			
			iResult = WorkerImports.WrkrPrgSetElementAttributeString(internalNotateId, ElementId, TextAttribute, lclText);
			if (iResult != 0)
				ErrorHandler.HandleNotateError(iResult);

			IntPtr ptrFont = lclLogFont.ToHfont();
			
			iResult = WorkerImports.WrkrElementSetFont(internalNotateId, ElementId, ptrFont);
			WorkerImports.DeleteObject(ptrFont);
			if (iResult != 0)
				ErrorHandler.HandleNotateError(iResult);

			iResult = WorkerImports.WrkrPrgSetElementAttributeBool(internalNotateId, ElementId, TextLockedAttribute, lclTextLocked);
			if (iResult != 0)
				ErrorHandler.HandleNotateError(iResult);

			iResult = WorkerImports.WrkrPrgSetElementAttributeLong(internalNotateId, ElementId, TextColorAttribute, (ulong) (ColorTranslator.ToWin32(lclTextColor)));
			if (iResult != 0)
				ErrorHandler.HandleNotateError(iResult);

			iResult = WorkerImports.WrkrPrgSetElementAttributeLong(internalNotateId, ElementId, BackColorAttribute, (ulong) (ColorTranslator.ToWin32(lclBackColor)));
			if (iResult != 0)
				ErrorHandler.HandleNotateError(iResult);

			iResult = WorkerImports.WrkrPrgSetElementAttributeLong(internalNotateId, ElementId, TextJustifyAttribute, (ulong) (int) lclTextJustify);
			if (iResult != 0)
				ErrorHandler.HandleNotateError(iResult);

			iResult = WorkerImports.WrkrPrgSetElementAttributeLong(internalNotateId, ElementId, WangTypeAttribute, (ulong) (int) (lclWangType));
			if (iResult != 0)
				ErrorHandler.HandleNotateError(iResult);
			}

		/// <summary>
		/// Overrides the base to throw an InvalidOperationException if the user tries to set the sizable attribute.
		/// NoteTools are not sizable.
		/// </summary>
		/// <exception cref="InvalidOperationException">If anyone tries to call me.</exception>
		[EditorBrowsable(EditorBrowsableState.Never)]
		[Browsable(false)]
		[DesignerSerializationVisibility(DesignerSerializationVisibility.Hidden)]
		new public bool Sizeable
		{
			set 
			{ 
				throw new InvalidOperationException("Sizable is not a valid method on a NoteTool");
			}
		}
		
		/// <summary>
		/// This is the text of the note.
		/// </summary>
		/// <exception cref="NotateXpressException">if any worker function fails</exception>
		public string Text
		{
			get 
			{ 
				int iResult;
				if (NotateId != IntPtr.Zero)
				{
					iResult = WorkerImports.WrkrGetObjectAttributeString(NotateId, LayerId, ElementId, TextAttribute, out lclText);
					if (iResult != 0)
						ErrorHandler.HandleNotateError(iResult);
				}

				return lclText;
			}
			set 
			{ 
				lclText = value;
				if (NotateId != IntPtr.Zero)
				{
					int iResult;
					
					iResult = WorkerImports.WrkrSetObjectAttributeString(NotateId, LayerId, ElementId, TextAttribute, value);
					if (iResult != 0)
						ErrorHandler.HandleNotateError(iResult);
				}
			}
		}

		/// <summary>
		/// The font of the note.
		/// </summary>
		/// <exception cref="NotateXpressException">if any worker function fails</exception>
		public Font TextFont
		{
			get
			{
				int iResult;
				if (NotateId != IntPtr.Zero)
				{
					iResult = 0;

					IntPtr hFont;
					iResult = WorkerImports.WrkrPrgGetItemFont(NotateId, LayerId, ElementId, out hFont);
					if (iResult != 0)
						ErrorHandler.HandleNotateError(iResult);
					if (lclIsLogFontNotateCreated)
						lclLogFont.Dispose();
					lclLogFont = HelperNX.FontFromHfont(hFont);
					lclIsLogFontNotateCreated = true;
					WorkerImports.DeleteObject(hFont);

				}
				return lclLogFont;
			}
			set
			{
				if (value == null)
					throw new ArgumentNullException("value", "TextFont");
				lclLogFont = value;
				lclIsLogFontNotateCreated = false;

				if (NotateId != IntPtr.Zero)
				{
					int iResult;
					IntPtr hFont = lclLogFont.ToHfont();

					iResult = WorkerImports.WrkrPrgSetItemFont(NotateId, LayerId, ElementId, hFont);
					WorkerImports.DeleteObject(hFont);
					if (iResult != 0)
						ErrorHandler.HandleNotateError(iResult);
				}
			}
		}


		/// <summary>
		/// Whether the text is locked and uneditable.
		/// </summary>
		/// <exception cref="NotateXpressException">if any worker function fails</exception>
		public bool TextLocked
		{
			get 
			{ 
				int iResult;
				if (NotateId != IntPtr.Zero)
				{
					iResult = WorkerImports.WrkrGetObjectAttributeBool(NotateId, LayerId, ElementId, TextLockedAttribute, out lclTextLocked);
					if (iResult != 0)
						ErrorHandler.HandleNotateError(iResult);
				}
				return lclTextLocked;
			}
			set 
			{ 
				lclTextLocked = value;
				if (NotateId != IntPtr.Zero)
				{
					int iResult;
					iResult = WorkerImports.WrkrSetObjectAttributeBool(NotateId, LayerId, ElementId, TextLockedAttribute, value);
					if (iResult != 0)
						ErrorHandler.HandleNotateError(iResult);
				}
			}
		}

		/// <summary>
		/// Color of the text.
		/// </summary>
		/// <exception cref="NotateXpressException">if any worker function fails</exception>
		public Color TextColor
		{
			get 
			{ 
				int iResult;
				if (NotateId != IntPtr.Zero)
				{
					long lResult;
					iResult = WorkerImports.WrkrGetObjectAttributeLong(NotateId, LayerId, ElementId, TextColorAttribute, out lResult);
					lclTextColor = ColorTranslator.FromOle((int) lResult);
					if (iResult != 0)
						ErrorHandler.HandleNotateError(iResult);
				}

				return lclTextColor;
			}
			set 
			{ 
				lclTextColor = value;
				if (NotateId != IntPtr.Zero)
				{
					int iResult;
					iResult = WorkerImports.WrkrSetObjectAttributeLong(NotateId, LayerId, ElementId, TextColorAttribute, ColorTranslator.ToWin32(lclTextColor));
					if (iResult != 0)
						ErrorHandler.HandleNotateError(iResult);
				}
			}
		}

		/// <summary>
		/// The BackColor of the note.
		/// </summary>
		/// <exception cref="NotateXpressException">if any worker function fails</exception>
		public Color BackColor
		{
			get 
			{ 
				int iResult;
				if (NotateId != IntPtr.Zero)
				{
					long lResult;
					iResult = WorkerImports.WrkrGetObjectAttributeLong(NotateId, LayerId, ElementId, BackColorAttribute, out lResult);
					lclBackColor = ColorTranslator.FromOle((int) lResult);
					if (iResult != 0)
						ErrorHandler.HandleNotateError(iResult);
				}

				return lclBackColor;
			}
			set 
			{ 
				lclBackColor = value;
				if (NotateId != IntPtr.Zero)
				{
					int iResult;
					iResult = WorkerImports.WrkrSetObjectAttributeLong(NotateId, LayerId, ElementId, BackColorAttribute, ColorTranslator.ToWin32(lclBackColor));
					if (iResult != 0)
						ErrorHandler.HandleNotateError(iResult);
				}
			}
		}

		/// <summary>
		/// The justification of the text on the note.
		/// </summary>
		/// <exception cref="NotateXpressException">if any worker function fails</exception>
		public TextJustification TextJustification
		{
			get 
			{ 
				long lResult = (int) lclTextJustify;
			
				if (NotateId != IntPtr.Zero)
				{
					lResult = (int) lclTextJustify;
					int iResult = WorkerImports.WrkrGetObjectAttributeLong(NotateId, LayerId, ElementId, TextJustifyAttribute, out lResult);
					if (iResult != 0)
						ErrorHandler.HandleNotateError(iResult);
				}

				lclTextJustify = (TextJustification) (int) lResult;
				return lclTextJustify;
			}
			set 
			{ 
				lclTextJustify = value;
				if (NotateId != IntPtr.Zero)
				{
					int iResult;
					iResult = WorkerImports.WrkrSetObjectAttributeLong(NotateId, LayerId, ElementId, TextJustifyAttribute, (int) (value));
					if (iResult != 0)
						ErrorHandler.HandleNotateError(iResult);
				}
			}
		}

		// The wangtype of the note
		/// <exception cref="NotateXpressException">if any worker function fails</exception>
		public WangType WangType
		{
			get 
			{ 
				long lResult = (int) lclWangType;
			
				if (NotateId != IntPtr.Zero)
				{
					lResult = (int) lclWangType;
					int iResult = WorkerImports.WrkrGetObjectAttributeLong(NotateId, LayerId, ElementId, WangTypeAttribute, out lResult);
					if (iResult != 0)
						ErrorHandler.HandleNotateError(iResult);
				}

				lclWangType = (WangType) (int) lResult;
				return lclWangType;
			}
			set 
			{ 
				lclWangType = value;
				if (NotateId != IntPtr.Zero)
				{
					int iResult;
					iResult = WorkerImports.WrkrSetObjectAttributeLong(NotateId, LayerId, ElementId, WangTypeAttribute, (int) (value));
					if (iResult != 0)
						ErrorHandler.HandleNotateError(iResult);
				}
			}
		}

		#region IDisposable Members

		/// <summary>
		/// Dispose of the objects that we have created
		/// </summary>
		/// <param name="disposing"></param>
		protected virtual void Dispose(bool disposing)
		{
			if (disposing && lclIsLogFontNotateCreated)
				lclLogFont.Dispose();
		}

		/// <summary>
		/// Dispose of the notetool.
		/// </summary>
		public void Dispose()
		{
			this.Dispose(true);
			GC.SuppressFinalize(this);
		}

		#endregion
	
	}
}
