/*
 * Ellipse annotation wrapper that caches pen width, pen, fill and hatch colors, back style and
 * hatch style in fields, so they can be set before the element is connected. SetSpecificElement
 * pushes all six cached values to the worker element when it is added to a layer. Once NotateId is
 * non-zero, each getter refreshes its field from the worker and each setter updates the field and
 * writes the value through.
 */
namespace Drarivan.NotateXpressSdk
{
	using System;
	using System.Drawing;
	using System.Resources;

    /// <summary>
    /// 	<para>
    /// 		Represents an Ellipse object.
    /// 	</para>
    /// </summary>
    public class EllipseTool : Element
        {
		/// <summary>
		/// Cached attributes, used as the initial values and as the fallback when the element has
		/// no worker handle.
		/// </summary>
		private long lclPenWidth = 1;
		private Color lclPenColor = new Color();
		private Color lclFillColor = new Color();
		private Color lclHatchColor = new Color();
		private BackStyle lclBackStyle = BackStyle.Opaque;
		private HatchStyle lclHatchStyle = HatchStyle.None;

		#region constructors...
		/// <summary>
		/// Defaults sent on add are a blue pen, a cyan fill from FromArgb(0,255,255), a black
		/// hatch, width 1, an opaque back style and no hatch.
		/// </summary>
		public EllipseTool()
		{
			lclPenColor = Color.Blue;
			lclFillColor = Color.FromArgb(0,255,255);
			lclHatchColor = Color.Black;
		}
		#endregion

		#region internal functions...
		/// <summary>
		/// AddInsertElement calls this after the worker element exists but before NotateId is set
		/// on the element, so the handle comes in as a parameter. Colors go through ToWin32, which
		/// puts blue in the high byte: the default pen Color.Blue is sent as 0xFF0000 and the cyan
		/// fill as 0xFFFF00.
		/// </summary>
		protected internal override void SetSpecificElement ( IntPtr internalNotateId )
		{
			int returnValue;

			returnValue = WorkerImports.WrkrPrgSetElementAttributeLong( internalNotateId, ElementId, DefaultLayerAttribs.Width, (ulong)lclPenWidth );

			if ( returnValue != 0 )
				ErrorHandler.HandleNotateError(returnValue);		

			returnValue = WorkerImports.WrkrPrgSetElementAttributeLong( internalNotateId, ElementId, DefaultLayerAttribs.PenColor, (ulong)ColorTranslator.ToWin32(lclPenColor) );

			if ( returnValue != 0 )
				ErrorHandler.HandleNotateError(returnValue);		

			returnValue = WorkerImports.WrkrPrgSetElementAttributeLong( internalNotateId, ElementId, DefaultLayerAttribs.FillColor, (ulong)ColorTranslator.ToWin32(lclFillColor) );

			if ( returnValue != 0 )
				ErrorHandler.HandleNotateError(returnValue);		

			returnValue = WorkerImports.WrkrPrgSetElementAttributeLong( internalNotateId, ElementId, DefaultLayerAttribs.HatchColor, (ulong)ColorTranslator.ToWin32(lclHatchColor) );

			if ( returnValue != 0 )
				ErrorHandler.HandleNotateError(returnValue);

			returnValue = WorkerImports.WrkrPrgSetElementAttributeLong( internalNotateId, ElementId, DefaultLayerAttribs.BackStyle, (ulong)(int)lclBackStyle );

			if ( returnValue != 0 )
				ErrorHandler.HandleNotateError(returnValue);		

			returnValue = WorkerImports.WrkrPrgSetElementAttributeLong( internalNotateId, ElementId, DefaultLayerAttribs.HatchStyle, (ulong)(int)lclHatchStyle );

			if ( returnValue != 0 )
				ErrorHandler.HandleNotateError(returnValue);		


		}
		#endregion
		#region public properties...
		/// <summary>
		/// When connected, the getter reads the worker value straight into the cache; the long is
		/// narrowed to int on return.
		/// </summary>
		public int PenWidth
		{
			get
			{
				if ( this.NotateId != (System.IntPtr)0 )
				{
					int returnValue;
					returnValue = WorkerImports.WrkrGetObjectAttributeLong( this.NotateId, this.LayerId, this.ElementId, DefaultLayerAttribs.Width, out lclPenWidth );
					if ( returnValue != 0 )
						ErrorHandler.HandleNotateError(returnValue);
				}
				return (int)(lclPenWidth);
			}
			// The cache is updated even when not connected, so SetSpecificElement can push the
			// value later.
			set
			{
				lclPenWidth = value;
				if ( this.NotateId != (System.IntPtr)0 )
				{
					int returnValue;
					returnValue = WorkerImports.WrkrSetObjectAttributeLong( this.NotateId, this.LayerId, this.ElementId, DefaultLayerAttribs.Width, value );
					if ( returnValue != 0 )
						ErrorHandler.HandleNotateError(returnValue);
				}
			}
		}

		/// <summary>
		/// Reads pass the worker value through FromOle, and ToWin32 drops alpha on write, so a
		/// half-transparent color comes back opaque.
		/// </summary>
		public Color PenColor
		{
			get
			{
				if ( this.NotateId != (System.IntPtr)0 )
				{
					long AlphaColor;
					int returnValue;

					returnValue = WorkerImports.WrkrGetObjectAttributeLong( this.NotateId, this.LayerId, this.ElementId, DefaultLayerAttribs.PenColor, out AlphaColor );
					lclPenColor = ColorTranslator.FromOle((int)AlphaColor);
					if ( returnValue != 0 )
						ErrorHandler.HandleNotateError(returnValue);
				}

				return lclPenColor;
			}
			set
			{
				lclPenColor = value;

				if ( this.NotateId != (System.IntPtr)0 )
				{
					int returnValue;
					returnValue = WorkerImports.WrkrSetObjectAttributeLong( this.NotateId, this.LayerId, this.ElementId, DefaultLayerAttribs.PenColor, ColorTranslator.ToWin32(lclPenColor) );
					if ( returnValue != 0 )
						ErrorHandler.HandleNotateError(returnValue);
				}
			}
		}

		/// <summary>
		/// Follows the PenColor pattern with the fill attribute id.
		/// </summary>
		public Color FillColor
		{
			get
			{
				if ( this.NotateId != (System.IntPtr)0 )
				{
					long AlphaColor;
					int returnValue;

					returnValue = WorkerImports.WrkrGetObjectAttributeLong( this.NotateId, this.LayerId, this.ElementId, DefaultLayerAttribs.FillColor, out AlphaColor );
					lclFillColor = ColorTranslator.FromOle((int)AlphaColor);
					if ( returnValue != 0 )
						ErrorHandler.HandleNotateError(returnValue);
				}
				return lclFillColor;
			}
			set
			{
				lclFillColor = value;
				if ( this.NotateId != (System.IntPtr)0 )
				{
					int returnValue;
					returnValue = WorkerImports.WrkrSetObjectAttributeLong( this.NotateId, this.LayerId, this.ElementId, DefaultLayerAttribs.FillColor, ColorTranslator.ToWin32(lclFillColor) );
					if ( returnValue != 0 )
						ErrorHandler.HandleNotateError(returnValue);
				}
			}
		}

		/// <summary>
		/// Follows the PenColor pattern with the hatch attribute id.
		/// </summary>
		public Color HatchColor
		{
			get
			{
				if ( this.NotateId != (System.IntPtr)0 )
				{
					long AlphaColor;
					int returnValue;

					returnValue = WorkerImports.WrkrGetObjectAttributeLong( this.NotateId, this.LayerId, this.ElementId, DefaultLayerAttribs.HatchColor, out AlphaColor );
					lclHatchColor = ColorTranslator.FromOle((int)AlphaColor);
					if ( returnValue != 0 )
						ErrorHandler.HandleNotateError(returnValue);
				}

				return lclHatchColor;
			}
			set
			{
				lclHatchColor = value;
				if ( this.NotateId != (System.IntPtr)0 )
				{
					int returnValue;
					returnValue = WorkerImports.WrkrSetObjectAttributeLong( this.NotateId, this.LayerId, this.ElementId, DefaultLayerAttribs.HatchColor, ColorTranslator.ToWin32(lclHatchColor) );

					if ( returnValue != 0 )
						ErrorHandler.HandleNotateError(returnValue);
				}
			}
		}

		/// <summary>
		/// The cached style seeds temp, so an unconnected element returns the last value set. When
		/// connected, the worker value replaces it and is cast back to BackStyle without any range
		/// check.
		/// </summary>
		public BackStyle BackStyle
		{
			get
			{
				long temp = (int)lclBackStyle;
				if ( this.NotateId != (System.IntPtr)0 )
				{
					temp = (int)lclBackStyle;
					int returnValue;
					returnValue = WorkerImports.WrkrGetObjectAttributeLong( this.NotateId, this.LayerId, this.ElementId, DefaultLayerAttribs.BackStyle, out temp );
					if ( returnValue != 0 )
						ErrorHandler.HandleNotateError(returnValue);
				}

				lclBackStyle = (BackStyle)(int)(temp);
				return lclBackStyle;
			}
			set
			{
				lclBackStyle = value;
				if ( this.NotateId != (System.IntPtr)0 )
				{
					int returnValue;
					returnValue = WorkerImports.WrkrSetObjectAttributeLong( this.NotateId, this.LayerId, this.ElementId, DefaultLayerAttribs.BackStyle, (int)value );
					if ( returnValue != 0 )
						ErrorHandler.HandleNotateError(returnValue);
				}
			}
		}

		/// <summary>
		/// Same read-through and write-through pattern as BackStyle, for the hatch pattern.
		/// </summary>
		public HatchStyle HatchStyle
		{
			get
			{
				long temp = (int)lclHatchStyle;
				if ( this.NotateId != (System.IntPtr)0 )
				{
					temp = (int)lclHatchStyle;
					int returnValue;
					returnValue = WorkerImports.WrkrGetObjectAttributeLong( this.NotateId, this.LayerId, this.ElementId, DefaultLayerAttribs.HatchStyle, out temp );
					if ( returnValue != 0 )
						ErrorHandler.HandleNotateError(returnValue);
				}
				lclHatchStyle = (HatchStyle)(int)(temp);
				return lclHatchStyle;
			}
			set
			{
				lclHatchStyle = value;

				if ( this.NotateId != (System.IntPtr)0 )
				{
					int returnValue;
					returnValue = WorkerImports.WrkrSetObjectAttributeLong( this.NotateId, this.LayerId, this.ElementId, DefaultLayerAttribs.HatchStyle, (int)value );
					if ( returnValue != 0 )
						ErrorHandler.HandleNotateError(returnValue);
				}
			}
		}
		#endregion


	}
}
