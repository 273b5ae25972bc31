/*
 * Reads and writes the default properties of notes drawn with the toolbar by forwarding each get
 * or set to the native worker layer. Every property follows the same path: it checks the inherited
 * Connected flag, then picks the layer-scoped worker call (NotateId, LayerId and the note tool id)
 * when LayerBased is true, or the tool-wide default call (NotateId and the tool id) otherwise. A
 * nonzero worker result, or a disconnected object, is passed to ErrorHandler.HandleNotateError.
 * Getters return a fixed fallback value only when that handler returns instead of throwing.
 */
using System;
using System.ComponentModel;

namespace Drarivan.NotateXpressSdk
{
	/// <summary>
	/// Default settings for the notes created with the toolbar.
	/// </summary>
	public class NoteToolbarDefaults : BaseToolbarDefaults
	{
		/// <summary>
		/// Tool identifier sent to every worker call in this class, so every attribute read or
		/// written here belongs to the note tool.
		/// </summary>
		private const int NoteToolId = 4109;
		/// <summary>
		/// Attribute selectors for the worker calls; each property uses the same selector in its
		/// getter and setter, so a value written through a property is read back from the same
		/// slot.
		/// </summary>
		private const int TextColorAttribute = 2;
		private const int BackColorAttribute = 3;
		private const int TextLockedAttribute = 37;
		private const int TextJustifyAttribute = 41;
		private const int WangTypeAttribute = 36719;

		/// <summary>
		/// Constructor for NotateNoteToolbarDefaults
		/// </summary>
		public NoteToolbarDefaults()
		{}

		#region Methods

		/// <summary>
		/// Overrides the base to throw an InvalidOperationException if the user tries to set Sizeable
		/// </summary>
		[EditorBrowsable(EditorBrowsableState.Never),Browsable(false),DesignerSerializationVisibility(DesignerSerializationVisibility.Hidden)]
		new public bool Sizeable
		{
			// Assigning this setter always throws, whatever the connection state. Because it hides
			// the base member with new rather than overriding it, the throw happens only when the
			// object is typed as NoteToolbarDefaults; through a BaseToolbarDefaults reference the
			// base Sizeable is reached. The attributes hide it from the designer, IntelliSense and
			// serialization.
			set 
			{ 
				throw new InvalidOperationException("Sizable is not a valid method on a NoteTool");
			}
		}

		#endregion

		#region Properties

		/// <summary>
		/// Gets or sets the font of the note that will be created.
		/// </summary>
		/// <exception cref="NotateXpressException">if any worker function fails</exception>
		public System.Drawing.Font TextFont
		{
			// Builds an Arial 9 point bold placeholder first; the placeholder is what gets
			// returned only when the object is disconnected and the error handler returns.
			get
			{
				int iResult = 0;
				IntPtr hFont;
				System.Drawing.Font lclFont = new System.Drawing.Font("Arial",(float)9,System.Drawing.FontStyle.Bold);
				if(Connected)
				{
					if(LayerBased)
						iResult = WorkerImports.WrkrGetLayerFont(NotateId,LayerId,NoteToolId,out hFont);
					else
						iResult = WorkerImports.WrkrGetDefaultNoteFont(NotateId,out hFont);

					if(iResult != 0)
						ErrorHandler.HandleNotateError(iResult);
					// The placeholder is disposed before being replaced, because a Font owns a GDI
					// resource that would otherwise stay allocated until finalization.
					lclFont.Dispose();
					lclFont = HelperNX.FontFromHfont(hFont);
					// The native font handle is released once the managed Font has been built from
					// it; it is not used again after this line.
					WorkerImports.DeleteObject(hFont);
					return lclFont;
				}
				else 
					ErrorHandler.HandleNotateError(NotateXpressResult.Error_ObjectNotConnected);

				return lclFont;
			}
			// A null font is rejected before the connection check, so it throws
			// ArgumentNullException even when the object is disconnected.
			set
			{
				if (value == null)
					throw new ArgumentNullException("value", "TextFont");

				if(Connected)
				{
					int iResult;
				
					if(LayerBased)
					{
						IntPtr tempFont;
						// Font.ToHfont creates a new GDI font handle that the caller must free;
						// each branch deletes it with DeleteObject right after the worker call,
						// whether that call succeeded or not.
						tempFont = value.ToHfont();
						iResult = WorkerImports.WrkrSetLayerFont(NotateId,LayerId,NoteToolId,tempFont);
						WorkerImports.DeleteObject(tempFont);
					}
					else
					{
						IntPtr tempFont;
						tempFont = value.ToHfont();
						iResult = WorkerImports.WrkrSetDefaultNoteFont(NotateId,tempFont);
						WorkerImports.DeleteObject(tempFont);
					}

					
					if(iResult != 0)
						ErrorHandler.HandleNotateError(iResult);
				}
				else
					ErrorHandler.HandleNotateError(NotateXpressResult.Error_ObjectNotConnected);
			}
		}

		
		/// <summary>
		/// Gets or sets the System.Drawing.Color of the note that will be created.
		/// </summary>
		/// <exception cref="NotateXpressException">if any worker function fails</exception>
		public System.Drawing.Color TextColor
		{
			// Falls back to Black when disconnected. The worker returns the color as a number in
			// Win32 COLORREF form, which FromOle turns back into a Color.
			get
			{
				System.Drawing.Color lclTempColor = new System.Drawing.Color();
				long lValue = 0;
				lclTempColor = System.Drawing.Color.Black;
				if(Connected)
				{
					int iResult;

					if(LayerBased)
					{
						iResult = WorkerImports.WrkrGetToolAttributeLong(NotateId,LayerId,NoteToolId,TextColorAttribute,out lValue);
					}
					else
					{
						iResult = WorkerImports.WrkrGetToolDefaultAttribute(NotateId,NoteToolId,TextColorAttribute,out lValue);
					}

					// The conversion runs before the result check, so lValue keeps its initial 0
					// if the worker did not fill it. For example, a stored value of 255 (0x0000FF,
					// red in the low byte) comes back as Color.Red.
					lclTempColor = System.Drawing.ColorTranslator.FromOle((int) lValue);
					if(iResult != 0)
						ErrorHandler.HandleNotateError(iResult);
					return lclTempColor;
				}
				else 
					ErrorHandler.HandleNotateError(NotateXpressResult.Error_ObjectNotConnected);

				return lclTempColor;
			}
			// ToWin32 packs the color as 0x00BBGGRR and drops alpha; Color.Red becomes 255, which
			// the getter turns back into Color.Red, while a semi-transparent color is stored as
			// fully opaque.
			set
			{
				if(Connected)
				{
					int iResult;
				
					if(LayerBased)
					{
						iResult = WorkerImports.WrkrSetToolAttributeLong(NotateId,LayerId,NoteToolId,TextColorAttribute,(ulong)(System.Drawing.ColorTranslator.ToWin32(value)));
					}
					else
					{
						iResult = WorkerImports.WrkrSetToolDefaultAttribute(NotateId,NoteToolId,TextColorAttribute,(ulong)(System.Drawing.ColorTranslator.ToWin32(value)));
					}
					if(iResult != 0)
						ErrorHandler.HandleNotateError(iResult);
				}
				else
					ErrorHandler.HandleNotateError(NotateXpressResult.Error_ObjectNotConnected);
			}
		}

		/// <summary>
		/// Gets or sets the System.Drawing.Color of the notetool that will be created.
		/// </summary>
		/// <exception cref="NotateXpressException">if any worker function fails</exception>
		public System.Drawing.Color BackColor
		{
			// Same scheme as TextColor, applied to the note's back color attribute, with the same
			// Black fallback and the same ToWin32 and FromOle round trip.
			get
			{
				System.Drawing.Color lclTempColor = new System.Drawing.Color();
				long lValue = 0;
				lclTempColor = System.Drawing.Color.Black;
				if(Connected)
				{
					int iResult;

					if(LayerBased)
					{
						iResult = WorkerImports.WrkrGetToolAttributeLong(NotateId,LayerId,NoteToolId,BackColorAttribute,out lValue);
					}
					else
					{
						iResult = WorkerImports.WrkrGetToolDefaultAttribute(NotateId,NoteToolId,BackColorAttribute,out lValue);
					}

					lclTempColor = System.Drawing.ColorTranslator.FromOle((int) lValue);
					if(iResult != 0)
						ErrorHandler.HandleNotateError(iResult);
					return lclTempColor;
				}
				else 
					ErrorHandler.HandleNotateError(NotateXpressResult.Error_ObjectNotConnected);

				return lclTempColor;
			}
			
			set
			{
				if(Connected)
				{
					int iResult;
				
					if(LayerBased)
					{
						iResult = WorkerImports.WrkrSetToolAttributeLong(NotateId,LayerId,NoteToolId,BackColorAttribute,(ulong)(System.Drawing.ColorTranslator.ToWin32(value)));
					}
					else
					{
						iResult = WorkerImports.WrkrSetToolDefaultAttribute(NotateId,NoteToolId,BackColorAttribute,(ulong)(System.Drawing.ColorTranslator.ToWin32(value)));
					}
					if(iResult != 0)
						ErrorHandler.HandleNotateError(iResult);
				}
				else
					ErrorHandler.HandleNotateError(NotateXpressResult.Error_ObjectNotConnected);
			}
		}

		/// <summary>
		/// Gets or sets the TextJustification of the note.
		/// </summary>
		/// <exception cref="NotateXpressException">if any worker function fails</exception>
		public TextJustification TextJustification
		{
			// The stored number is cast straight to the enum with no range check, so a value the
			// enum does not define comes back as an unnamed TextJustification value.
			get
			{
				TextJustification lclTextJustification;
				long lValue = 0;
				if(Connected)
				{
					int iResult;

					if(LayerBased)
						iResult = WorkerImports.WrkrGetToolAttributeLong(NotateId,LayerId,NoteToolId,TextJustifyAttribute,out lValue);
					else
						iResult = WorkerImports.WrkrGetToolDefaultAttribute(NotateId,NoteToolId,TextJustifyAttribute,out lValue);

					if(iResult != 0)
						ErrorHandler.HandleNotateError(iResult);
					lclTextJustification = (TextJustification)(int) lValue;
					return lclTextJustification;
					}
				else 
					ErrorHandler.HandleNotateError(NotateXpressResult.Error_ObjectNotConnected);

				// Reached only when disconnected and the error handler returns.
				return (TextJustification)TextJustification.Left;
			}
			
			set
			{
				if(Connected)
				{
					int iResult;
				
					if(LayerBased)
					{
						iResult = WorkerImports.WrkrSetToolAttributeLong(NotateId,LayerId,NoteToolId,TextJustifyAttribute,(ulong)(int)(value));
					}
					else
					{
						iResult = WorkerImports.WrkrSetToolDefaultAttribute(NotateId,NoteToolId,TextJustifyAttribute,(ulong)(int)(value));
					}
					if(iResult != 0)
						ErrorHandler.HandleNotateError(iResult);
				}
				else
					ErrorHandler.HandleNotateError(NotateXpressResult.Error_ObjectNotConnected);
			}
		}

		/// <summary>
		/// Gets or sets the WangType of the notes that are to be created.
		/// </summary>
		/// <exception cref="NotateXpressException">if any worker function fails</exception>
		public WangType WangType
		{
			// Stored as the enum's integer value through the long attribute calls; the getter
			// casts it back without validation and falls back to Normal when disconnected.
			get
			{
				long lValue = 0;
				if(Connected)
				{
					int iResult;
					if(LayerBased)
						iResult = WorkerImports.WrkrGetToolAttributeLong(NotateId,LayerId,NoteToolId,WangTypeAttribute,out lValue);
					else
						iResult = WorkerImports.WrkrGetToolDefaultAttribute(NotateId,NoteToolId,WangTypeAttribute,out lValue);

					if(iResult != 0)
						ErrorHandler.HandleNotateError(iResult);

					WangType lclWangtype = (WangType)(int)lValue;
					return lclWangtype;
				}
				else 
					ErrorHandler.HandleNotateError(NotateXpressResult.Error_ObjectNotConnected);

				return (WangType)WangType.Normal;
			}
			
			set
			{
				if(Connected)
				{
					int iResult;
					if(LayerBased)
					{
						iResult = WorkerImports.WrkrSetToolAttributeLong(NotateId,LayerId,NoteToolId,WangTypeAttribute,(ulong)(int)(value));
					}
					else
					{
						iResult = WorkerImports.WrkrSetToolDefaultAttribute(NotateId,NoteToolId,WangTypeAttribute,(ulong)(int)(value));
					}
					if(iResult != 0)
						ErrorHandler.HandleNotateError(iResult);
				}
				else
					ErrorHandler.HandleNotateError(NotateXpressResult.Error_ObjectNotConnected);
			}
		}

		/// <summary>
		/// Gets or sets a boolean value indicating whether the text is locked or unlocked.
		/// </summary>
		/// <exception cref="NotateXpressException">if any worker function fails</exception>
		public bool TextLocked
		{
			// Uses the worker's bool attribute calls instead of the long ones, so no numeric
			// conversion happens; false is the fallback when disconnected.
			get
			{
				bool lclIsLocked = false;
				if(Connected)
				{
					int iResult;
					if(LayerBased)
					{
						iResult = WorkerImports.WrkrGetToolAttributeBool(NotateId,LayerId,NoteToolId,TextLockedAttribute,out lclIsLocked);
					}
					else
					{
						iResult = WorkerImports.WrkrGetToolDefaultAttributeBool(NotateId,NoteToolId,TextLockedAttribute,out lclIsLocked);
					}
					if(iResult != 0)
						ErrorHandler.HandleNotateError(iResult);
					return lclIsLocked;
				}
				else 
					ErrorHandler.HandleNotateError(NotateXpressResult.Error_ObjectNotConnected);
				return false;
			}
			
			set
			{
				if(Connected)
				{
					int iResult;
				
					if(LayerBased)
					{
						iResult = WorkerImports.WrkrSetToolAttributeBool(NotateId,LayerId,NoteToolId,TextLockedAttribute,value);
					}
					else
					{
						iResult = WorkerImports.WrkrSetToolDefaultAttributeBool(NotateId,NoteToolId,TextLockedAttribute,value);
					}
					if(iResult != 0)
						ErrorHandler.HandleNotateError(iResult);
				}
				else
					ErrorHandler.HandleNotateError(NotateXpressResult.Error_ObjectNotConnected);
			}
		}
		#endregion
	}
}
