/*
 * Exposes the line tool's defaults (pen width, color, style, fill style and the styles of both
 * line ends) as properties that read and write the NotateXpress worker through WorkerImports.
 * Every accessor first checks Connected and then picks one of two paths: when LayerBased it
 * targets the tool attributes of the layer given by LayerId, otherwise the tool defaults of the
 * NotateId instance. Each call passes AnnotationType.Line plus a member of Line that selects the
 * attribute. A nonzero status is passed to ErrorHandler.HandleNotateError. All values travel as
 * 64-bit integers and are cast to and from the property types here.
 */
using System.Drawing;

namespace Drarivan.NotateXpressSdk
{
	/// <summary>
	/// Encapsulates the toolbar defaults for a Line Tool.
	/// </summary>
	public class LineToolbarDefaults : BaseToolbarDefaults
	{
		/// <summary> 
		/// Creates a new instance of the line toolbar defaults.
		/// </summary>
		public LineToolbarDefaults()
		{
		}

		#region members

		/// <summary>
		/// Set/Get the Pen Width for this object.
		/// </summary>
		public int PenWidth
		{ 
			// Reads the width through the layer or default path, then narrows the 64-bit result to
			// int.
			get
			{
				// Starts at zero so that, if the error handler returns, the getter yields 0 rather
				// than an unset value.
				long lpulPenWidth = 0;
				int retval;

				// Without a connection there is no NotateId to query, so the getter reports
				// NoCurrentContext instead of calling the worker.
				if (Connected)
				{
					// LayerBased decides whether LayerId takes part: the layer call needs it, the
					// default call ignores it.
					if (LayerBased)
					{
						retval = WorkerImports.WrkrGetToolAttributeLong(NotateId, 
							LayerId, 
							(int)AnnotationType.Line, 
							(int)Line.PenWidth,
							out lpulPenWidth);
					}
					else
					{
						retval = WorkerImports.WrkrGetToolDefaultAttribute(NotateId,
							(int)AnnotationType.Line,
							(int)Line.PenWidth, 
							out lpulPenWidth);
					}

					// Zero is the only success status; any other code goes to the error handler,
					// and if that returns, the value read so far is still returned.
					if (retval != 0)
						ErrorHandler.HandleNotateError(retval);

					return (int)lpulPenWidth;
				}
				else
				{
					// If the handler returns after reporting the missing context, 0 is the
					// fallback width.
					ErrorHandler.HandleNotateError((int)Error.NoCurrentContext);
					return 0;
				}
			}
			// Mirrors the getter's branching, widening the int width to ulong for the worker call.
			set
			{
				if (Connected)
				{
					int retval;

					if (LayerBased)
					{
						retval = WorkerImports.WrkrSetToolAttributeLong(NotateId, 
							LayerId, 
							(int)AnnotationType.Line, 
							(int)Line.PenWidth,
							(ulong)value);
					}
					else
					{
						retval = WorkerImports.WrkrSetToolDefaultAttribute(NotateId, 
							(int)AnnotationType.Line,
							(int)Line.PenWidth, 
							(ulong)value);
					}

					if (retval != 0)
						ErrorHandler.HandleNotateError(retval);
					
					return;
				}
				else
				{
					ErrorHandler.HandleNotateError((int)Error.NoCurrentContext);
					return;
				}
			}
		}

		/// <summary>
		/// Set/Get Pen Color of the tool
		/// </summary>
		public Color PenColor 
		{
			// Starts from Color.Black, which is what the getter returns when there is no
			// connection.
			get
			{ 
				Color retval = new Color();
				
				long lpulPenColor = 0;
				int lclretval;
				
				retval = Color.Black;
				if (Connected)
				{
					if (LayerBased)
					{
						lclretval = WorkerImports.WrkrGetToolAttributeLong(NotateId, 
							LayerId, 
							(int)AnnotationType.Line,
							(int)Line.PenColor, 
							out lpulPenColor);
					}
					else
					{
						lclretval = WorkerImports.WrkrGetToolDefaultAttribute(NotateId,
							(int)AnnotationType.Line,
							(int)Line.PenColor, 
							out lpulPenColor);
					}

					// The worker stores the color as an integer, and FromOle turns it back into a
					// Color; for example 255 (0x0000FF) becomes red. The conversion runs before
					// the status check, so a failed read converts whatever the out value holds.
					retval = ColorTranslator.FromOle((int)lpulPenColor);

					if (lclretval != 0)
						ErrorHandler.HandleNotateError(lclretval);

					return retval;
				}
				else
				{
					ErrorHandler.HandleNotateError((int)Error.NoCurrentContext);
					return retval;
				}
			}

			set
			{
				if (Connected)
				{
					int lclretval;
					// ToWin32 packs the color as 0x00BBGGRR and drops alpha, so red becomes 255.
					// This is the same layout that FromOle reads back in the getter.
					uint rgbColor = (uint)ColorTranslator.ToWin32(value);
					if (LayerBased)
					{
						lclretval = WorkerImports.WrkrSetToolAttributeLong(NotateId,
							LayerId,
							(int)AnnotationType.Line, 
							(int)Line.PenColor,
							rgbColor);
					}
					else
					{
						lclretval = WorkerImports.WrkrSetToolDefaultAttribute(NotateId, 
							(int)AnnotationType.Line,
							(int)Line.PenColor,
							rgbColor);
					}

					if (lclretval != 0)
						ErrorHandler.HandleNotateError(lclretval);

					return;
				}
				else
				{
					ErrorHandler.HandleNotateError((int)Error.NoCurrentContext);
					return;
				}
			}
		}

		/// <summary>
		/// Set/Get pen style for this object.
		/// </summary>
		public PenStyle PenStyle
		{
			// Reads the raw style code and casts it to PenStyle without checking it, so a code
			// with no named member still comes back as a PenStyle value.
			get
			{
				PenStyle retval;
				long lpulStyle=0;
				
				if (Connected)
				{
					int  lclretval;

					if (LayerBased)
					{
						lclretval = WorkerImports.WrkrGetToolAttributeLong(NotateId, 
							LayerId, 
							(int)AnnotationType.Line, 
							(int)Line.PenStyle,
							out lpulStyle);
					}
					else
					{
						lclretval = WorkerImports.WrkrGetToolDefaultAttribute(NotateId,
							(int)AnnotationType.Line,
							(int)Line.PenStyle,
							out lpulStyle);
					}

					if (lclretval != 0)
						ErrorHandler.HandleNotateError(lclretval);

					// The cast runs after the status check, so it converts whatever the worker
					// returned, or 0 if nothing was written.
					retval = (PenStyle)(int)lpulStyle;
					return retval;
				}
				else
				{
					ErrorHandler.HandleNotateError((int)Error.NoCurrentContext);
					// A literal 0 converts implicitly to any enum, so this returns the PenStyle
					// member whose value is zero.
					return 0;
				}
			}
			set
			{
				if (Connected)
				{
					int lclretval;

					if (LayerBased)
					{
						lclretval = WorkerImports.WrkrSetToolAttributeLong(NotateId, 
							LayerId, 
							(int)AnnotationType.Line, 
							(int)Line.PenStyle,
							(ulong)value);
					}
					else
					{
						lclretval = WorkerImports.WrkrSetToolDefaultAttribute(NotateId, 
							(int)AnnotationType.Line,
							(int)Line.PenStyle,
							(ulong)value);
					}

					if (lclretval != 0)
						ErrorHandler.HandleNotateError(lclretval);
					
					return;
				}
				else
				{
					ErrorHandler.HandleNotateError((int)Error.NoCurrentContext);
					return;
				}
			}
		}

		/// <summary>
		/// Set/Get the Pen Fill Style that will be used to fill
		/// the pen lines by this object.
		/// </summary>
		public PenFillStyle PenFillStyle
		{ 
			// Follows the same read-then-cast pattern as PenStyle, using the Line.PenFillStyle
			// attribute id.
			get
			{
				PenFillStyle retval;
				long lpulStyle = 0;

				if (Connected)
				{
					int lclretval;

					if (LayerBased)
					{
						lclretval = WorkerImports.WrkrGetToolAttributeLong(NotateId, 
							LayerId, 
							(int)AnnotationType.Line, 
							(int)Line.PenFillStyle,
							out lpulStyle);
					}
					else
					{
						lclretval = WorkerImports.WrkrGetToolDefaultAttribute(NotateId,
							(int)AnnotationType.Line,
							(int)Line.PenFillStyle,
							out lpulStyle);
					}

					if (lclretval != 0)
						ErrorHandler.HandleNotateError(lclretval);

					// An unchecked enum cast, so any integer the worker returns passes through
					// unchanged.
					retval = (PenFillStyle)(int)lpulStyle;
					return retval;
				}
				else
				{
					ErrorHandler.HandleNotateError((int)Error.NoCurrentContext);
					return 0;
				}
			}

			set
			{
				if (Connected)
				{
					int lclretval;

					if (LayerBased)
					{
						lclretval = WorkerImports.WrkrSetToolAttributeLong(NotateId, 
							LayerId, 
							(int)AnnotationType.Line,
							(int)Line.PenFillStyle,
							(ulong)value);
					}
					else
					{
						lclretval = WorkerImports.WrkrSetToolDefaultAttribute(NotateId,
							(int)AnnotationType.Line,
							(int)Line.PenFillStyle,
							(ulong)value);
					}

					if (lclretval != 0)
						ErrorHandler.HandleNotateError(lclretval);

					return;
				}
				else
				{
					ErrorHandler.HandleNotateError((int)Error.NoCurrentContext);
					return;
				}
			}
		}

		/// <summary>
		/// Set/Get the Begin Point Style that will be used to draw
		/// start of the line.
		/// </summary>
		public EndPointStyle BeginPointStyle
		{ 
			// Reads the style drawn at the start of the line; the EndPointStyle getter uses the
			// same code with the Line.EndPointStyle id.
			get
			{
				EndPointStyle retval;
				long lpulStyle = 0;

				if (Connected)
				{
					int lclretval;

					if (LayerBased)
					{
						lclretval = WorkerImports.WrkrGetToolAttributeLong(NotateId, 
							LayerId, 
							(int)AnnotationType.Line, 
							(int)Line.BeginPointStyle,
							out lpulStyle);
					}
					else
					{
						lclretval = WorkerImports.WrkrGetToolDefaultAttribute(NotateId,
							(int)AnnotationType.Line,
							(int)Line.BeginPointStyle,
							out lpulStyle);
					}

					if (lclretval != 0)
						ErrorHandler.HandleNotateError(lclretval);

					retval = (EndPointStyle)(int)lpulStyle;
					return retval;
				}
				else
				{
					ErrorHandler.HandleNotateError((int)Error.NoCurrentContext);
					// Unlike the other getters' 0 fallback, both point-style getters name
					// EndPointStyle.Plain as the result when there is no connection.
					return EndPointStyle.Plain;
				}
			}

			set
			{
				if (Connected)
				{
					int lclretval;

					if (LayerBased)
					{
						lclretval = WorkerImports.WrkrSetToolAttributeLong(NotateId, 
							LayerId, 
							(int)AnnotationType.Line,
							(int)Line.BeginPointStyle,
							(ulong)value);
					}
					else
					{
						lclretval = WorkerImports.WrkrSetToolDefaultAttribute(NotateId,
							(int)AnnotationType.Line,
							(int)Line.BeginPointStyle,
							(ulong)value);
					}

					if (lclretval != 0)
						ErrorHandler.HandleNotateError(lclretval);

					return;
				}
				else
				{
					ErrorHandler.HandleNotateError((int)Error.NoCurrentContext);
					return;
				}
			}
		}

		/// <summary>
		/// Set/Get the End Point Style that will be used to draw
		/// end of the line.
		/// </summary>
		public EndPointStyle EndPointStyle
		{ 
			// Same pattern as BeginPointStyle: the attribute id is the only difference, which
			// keeps the two ends of the line independent.
			get
			{
				EndPointStyle retval;
				long lpulStyle = 0;

				if (Connected)
				{
					int lclretval;

					if (LayerBased)
					{
						lclretval = WorkerImports.WrkrGetToolAttributeLong(NotateId, 
							LayerId,
							(int)AnnotationType.Line, 
							(int)Line.EndPointStyle,
							out lpulStyle);
					}
					else
					{
						lclretval = WorkerImports.WrkrGetToolDefaultAttribute(NotateId,
							(int)AnnotationType.Line,
							(int)Line.EndPointStyle, 
							out lpulStyle);
					}

					if (lclretval != 0)
						ErrorHandler.HandleNotateError(lclretval);

					// A value outside the defined EndPointStyle members is not rejected here,
					// because the cast does no checking.
					retval = (EndPointStyle)(int)lpulStyle;
					return retval;
				}
				else
				{
					ErrorHandler.HandleNotateError((int)Error.NoCurrentContext);
					return EndPointStyle.Plain;
				}
			}

			// Writes the enum's underlying value as ulong through the layer or default path; a
			// nonzero status is passed to the error handler.
			set
			{
				if (Connected)
				{
					int lclretval;

					if (LayerBased)
					{
						lclretval = WorkerImports.WrkrSetToolAttributeLong(NotateId, 
							LayerId, 
							(int)AnnotationType.Line, 
							(int)Line.EndPointStyle,
							(ulong)value);
					}
					else
					{
						lclretval = WorkerImports.WrkrSetToolDefaultAttribute(NotateId, 
							(int)AnnotationType.Line,
							(int)Line.EndPointStyle,
							(ulong)value);
					}

					if (lclretval != 0)
						ErrorHandler.HandleNotateError(lclretval);

					return;
				}
				else
				{
					ErrorHandler.HandleNotateError((int)Error.NoCurrentContext);
					return;
				}
			}
		}

		#endregion 
	}
}
