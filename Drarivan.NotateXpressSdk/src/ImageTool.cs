using System;

namespace Drarivan.NotateXpressSdk
{
	/// <summary>
	/// Notate XpressSDK ImageTool element.
	/// </summary>
	/// <remarks>
	/// Use ImageTool elements to include a DIB image in an annotation.
	/// <para>See the PolyTools element for graphic primitive types.</para>
	/// <para>Note: this is the generic version of the class.</para>
	/// </remarks>
	public class ImageTool:Element
	{
		#region state vars
		
		//state vars for properties
		private AutoSize lclAutoSize;
		private Int64 lclPenWidth=1;
		private IntPtr lclDibHandle=IntPtr.Zero;
		private System.Drawing.Color lclPenColor;
		private System.Drawing.Color lclFillColor;
		private System.Drawing.Color lclTransparentColor;
		private System.Drawing.Color lclHatchColor;
		private BackStyle lclBackStyle=BackStyle.Opaque;
		private HatchStyle lclHatchStyle=HatchStyle.None;
		
		#endregion
		
		#region methods

		/// <summary>
		/// Creates a new ImageTool element.
		/// </summary>
		/// <remarks>
		/// Default colors and attributes are initialized here. It is generally 
		/// better to create elements with the default colors and then change them, 
		/// rather than create elements with specified colors.
		/// </remarks>
		public ImageTool():base(){
			lclPenColor=System.Drawing.Color.Blue;
			lclFillColor=System.Drawing.Color.Green;
			lclTransparentColor=System.Drawing.Color.White;
			lclHatchColor=System.Drawing.Color.Black;
		}
		
		/// <summary>
		/// Sets the element.
		/// </summary>
		/// <remarks>
		/// <para>This is an internal method and should not be called.</para>
		/// </remarks>
		protected internal override void SetSpecificElement(IntPtr internalNotateId)
		{
			int XNstat;
				
			XNstat=WorkerImports.WrkrPrgSetElementAttributeLong(internalNotateId, ElementId, Constants.LBF_IMAGE_PEN_SIZE, (UInt64)this.lclPenWidth);
			if (NotateXpressResult.Success!=(NotateXpressResult)XNstat)
			{
				ErrorHandler.HandleNotateError(XNstat);
			}
			XNstat=WorkerImports.WrkrPrgSetElementAttributeLong(internalNotateId, ElementId, Constants.LBF_IMAGE_IMAGE, (UInt64)this.lclDibHandle.ToInt64());
			if (NotateXpressResult.Success!=(NotateXpressResult)XNstat)
			{
				ErrorHandler.HandleNotateError(XNstat);
			}
			XNstat=WorkerImports.WrkrPrgSetElementAttributeLong(internalNotateId, ElementId, Constants.LBF_IMAGE_PEN_COLOR, (UInt64)System.Drawing.ColorTranslator.ToWin32(this.lclPenColor));
			if (NotateXpressResult.Success!=(NotateXpressResult)XNstat)
			{
				ErrorHandler.HandleNotateError(XNstat);
			}
			XNstat=WorkerImports.WrkrPrgSetElementAttributeLong(internalNotateId, ElementId, Constants.LBF_IMAGE_FILL_COLOR, (UInt64)System.Drawing.ColorTranslator.ToWin32(this.lclFillColor));
			if (NotateXpressResult.Success!=(NotateXpressResult)XNstat)
			{
				ErrorHandler.HandleNotateError(XNstat);
			}
			XNstat=WorkerImports.WrkrPrgSetElementAttributeLong(internalNotateId, ElementId, Constants.LBF_TRANSPARENT_COLOR, (UInt64)System.Drawing.ColorTranslator.ToWin32(this.lclTransparentColor));
			if (NotateXpressResult.Success!=(NotateXpressResult)XNstat)
			{
				ErrorHandler.HandleNotateError(XNstat);
			}
			XNstat=WorkerImports.WrkrPrgSetElementAttributeLong(internalNotateId, ElementId, Constants.LBF_HATCH_COLOR, (UInt64)System.Drawing.ColorTranslator.ToWin32(this.lclHatchColor));
			if (NotateXpressResult.Success!=(NotateXpressResult)XNstat)
			{
				ErrorHandler.HandleNotateError(XNstat);
			}
			XNstat=WorkerImports.WrkrPrgSetElementAttributeLong(internalNotateId, ElementId, Constants.LBF_BACK_STYLE, (UInt64)this.lclBackStyle);
			if (NotateXpressResult.Success!=(NotateXpressResult)XNstat)
			{
				ErrorHandler.HandleNotateError(XNstat);
			}
			XNstat=WorkerImports.WrkrPrgSetElementAttributeLong(internalNotateId, ElementId, Constants.LBF_HATCH_STYLE, (UInt64)this.lclHatchStyle);
			if (NotateXpressResult.Success!=(NotateXpressResult)XNstat)
			{
				ErrorHandler.HandleNotateError(XNstat);
			}
			XNstat=WorkerImports.WrkrPrgSetElementAttributeLong(internalNotateId, ElementId, Constants.LBF_IMAGE_AUTO_SIZE, (UInt64)this.lclAutoSize);
			if (NotateXpressResult.Success!=(NotateXpressResult)XNstat)
			{
				ErrorHandler.HandleNotateError(XNstat);
			}
		}
		#endregion
		
		#region properties
		
		/// <summary>
		/// Gets or sets the width of the pen in pixels.
		/// </summary>
		/// <value>
		/// The width of the pen for drawing the outline of the element. If set to 
		/// 0 or 1 the outline will be a single pixel drawn with the current 
		/// PenColor. On white and black and gray areas this may be difficult to see. 
		/// If wider than 2 then PenColor is used to draw the outline.
		/// </value>
		/// <remarks>
		/// Assumes the measuring unit is pixels. Default is 1. Maximum is
		/// 64 on most devices (about one inch on screen).
		/// </remarks>
		public int PenWidth
		{
			get
			{
				{
					if (NotateId!=IntPtr.Zero)
					{
						int XNstat=WorkerImports.WrkrGetObjectAttributeLong(NotateId, LayerId, ElementId, Constants.LBF_IMAGE_PEN_SIZE, out this.lclPenWidth);
						if ((int)NotateXpressResult.Success!=XNstat)
						{
							ErrorHandler.HandleNotateError(XNstat);
						}
					}
					return ((int)this.lclPenWidth);
				}
			}
			set
			{
				this.lclPenWidth=value;
				if (NotateId!=IntPtr.Zero)
				{
					int XNstat=WorkerImports.WrkrSetObjectAttributeLong(NotateId, LayerId, ElementId, Constants.LBF_IMAGE_PEN_SIZE, value);
					if ((int)NotateXpressResult.Success!=XNstat)
					{
						ErrorHandler.HandleNotateError(XNstat);
						return;
					}
				}
			}
		}
		/// <summary>
		/// Gets or sets the handle of the DIB drawn by the element.
		/// </summary>
		public IntPtr DibHandle
		{
			get
			{
				Int64 ValReturned=0;
				if (NotateId!=IntPtr.Zero)
				{
					int XNstat=WorkerImports.WrkrGetObjectAttributeLong(NotateId, LayerId, ElementId, Constants.LBF_IMAGE_IMAGE, out ValReturned);
					if ((int)NotateXpressResult.Success!=XNstat)
					{
						ErrorHandler.HandleNotateError(XNstat);
					}
					lclDibHandle=new IntPtr(ValReturned);
				}
				return lclDibHandle;
			}
			set
			{
				lclDibHandle=value;
				if (NotateId!=IntPtr.Zero)
				{
					int XNstat=WorkerImports.WrkrSetObjectAttributeLong(NotateId, LayerId, ElementId, Constants.LBF_IMAGE_IMAGE, value.ToInt64());
					if ((int)NotateXpressResult.Success!=XNstat)
					{
						ErrorHandler.HandleNotateError(XNstat);
						return;
					}
				}
			}
		}
		/// <summary>
		/// Gets or sets the PenColor for the image element.
		/// </summary>
		/// <remarks>
		/// PenColor is the color used to draw the line around the border of the element.
		/// Use Transparent color in the lines if present.
		/// </remarks>
		public System.Drawing.Color PenColor
		{
			get
			{
				if (NotateId!=IntPtr.Zero)
				{
					Int64 lclColor;
					int XNstat=WorkerImports.WrkrGetObjectAttributeLong(NotateId, LayerId, ElementId, Constants.LBF_IMAGE_PEN_COLOR, out lclColor);
					lclPenColor=System.Drawing.ColorTranslator.FromOle((int)lclColor);
					if ((int)NotateXpressResult.Success!=XNstat)
					{
						ErrorHandler.HandleNotateError(XNstat);
						return lclPenColor;
					}
				}
				return lclPenColor;
			}
			set
			{
				lclPenColor=value;
				if (NotateId!=IntPtr.Zero)
				{
					int XNstat=WorkerImports.WrkrSetObjectAttributeLong(NotateId, LayerId, ElementId, Constants.LBF_IMAGE_PEN_COLOR, System.Drawing.ColorTranslator.ToWin32(this.lclPenColor));
					if ((int)NotateXpressResult.Success!=XNstat)
					{
						ErrorHandler.HandleNotateError(XNstat);
						return;
					}
				}
			}
		}
		/// <summary>
		/// Gets or sets the color for filling the ImageTool.
		/// </summary>
		/// <remarks>
		/// FillColor is the color used for background color of the element.
		/// </remarks>
		public System.Drawing.Color FillColor
		{
			get
			{
				if (NotateId!=IntPtr.Zero)
				{
					Int64 lclColor;
					int XNstat=WorkerImports.WrkrGetObjectAttributeLong(NotateId, LayerId, ElementId, Constants.LBF_IMAGE_FILL_COLOR, out lclColor);
					lclFillColor=System.Drawing.ColorTranslator.FromOle((int)lclColor);
					if ((int)NotateXpressResult.Success!=XNstat)
					{
						ErrorHandler.HandleNotateError(XNstat);
						return lclFillColor;
					}
				}
				return lclFillColor;
			}
			set
			{
				lclFillColor=value;
				if (NotateId!=IntPtr.Zero)
				{
					int XNstat=WorkerImports.WrkrSetObjectAttributeLong(NotateId, LayerId, ElementId, Constants.LBF_IMAGE_FILL_COLOR, System.Drawing.ColorTranslator.ToWin32(this.lclFillColor));
					if ((int)NotateXpressResult.Success!=XNstat)
					{
						ErrorHandler.HandleNotateError(XNstat);
						return;
					}
				}
			}
		}
		/// <summary>
		/// Gets or sets the color used by the BackStyle property.
		/// </summary>
		/// <remarks>
		/// Color that the image should be treated as transparent. If noone, then it defaults to White.
		/// </remarks>
		public System.Drawing.Color TransparentColor
		{
			get
			{
				if (NotateId!=IntPtr.Zero)
				{
					Int64 lclColor;
					int XNstat=WorkerImports.WrkrGetObjectAttributeLong(NotateId, LayerId, ElementId, Constants.LBF_TRANSPARENT_COLOR, out lclColor);
					lclTransparentColor=System.Drawing.ColorTranslator.FromOle((int)lclColor);
					if ((int)NotateXpressResult.Success!=XNstat)
					{
						ErrorHandler.HandleNotateError(XNstat);
						return lclTransparentColor;
					}
				}
				return lclTransparentColor;
			}
			set
			{
				lclTransparentColor=value;
				if (NotateId!=IntPtr.Zero)
				{
					int XNstat=WorkerImports.WrkrSetObjectAttributeLong(NotateId, LayerId, ElementId, Constants.LBF_TRANSPARENT_COLOR, System.Drawing.ColorTranslator.ToWin32(this.lclTransparentColor));
					if ((int)NotateXpressResult.Success!=XNstat)
					{
						ErrorHandler.HandleNotateError(XNstat);
						return;
					}
				}
			}
		}
		/// <summary>
		/// Gets or sets the HatchColor for the image element.
		/// </summary>
		/// <remarks>
		/// HatchColor is the color used to draw the fill hatch within the element.
		/// </remarks>
		public System.Drawing.Color HatchColor
		{
			get
			{
				if (NotateId!=IntPtr.Zero)
				{
					Int64 lclColor;
					int XNstat=WorkerImports.WrkrGetObjectAttributeLong(NotateId, LayerId, ElementId, Constants.LBF_HATCH_COLOR, out lclColor);
					lclHatchColor=System.Drawing.ColorTranslator.FromOle((int)lclColor);
					if ((int)NotateXpressResult.Success!=XNstat)
					{
						ErrorHandler.HandleNotateError(XNstat);
						return lclHatchColor;
					}
				}
				return lclHatchColor;
			}
			set
			{
				lclHatchColor=value;
				if (NotateId!=IntPtr.Zero)
				{
					int XNstat=WorkerImports.WrkrSetObjectAttributeLong(NotateId, LayerId, ElementId, Constants.LBF_HATCH_COLOR, System.Drawing.ColorTranslator.ToWin32(this.lclHatchColor));
					if ((int)NotateXpressResult.Success!=XNstat)
					{
						ErrorHandler.HandleNotateError(XNstat);
						return;
					}
				}
			}
		}
		/// <summary>
		/// Gets or sets the BackStyle for the image.
		/// </summary>
		/// <value>
		/// <see cref="BackStyle"/>
		/// </value>
		public BackStyle BackStyle
		{
			get
			{
				Int64 ValReturned=(Int32)lclBackStyle;
					
				if (NotateId!=IntPtr.Zero)
				{
					ValReturned=(Int32)lclBackStyle;
					int XNstat=WorkerImports.WrkrGetObjectAttributeLong(NotateId, LayerId, ElementId, Constants.LBF_BACK_STYLE, out ValReturned);
					if ((int)NotateXpressResult.Success!=XNstat)
					{
						ErrorHandler.HandleNotateError(XNstat);
					}
				}
				lclBackStyle=(BackStyle)((Int32)ValReturned);
				return lclBackStyle;
			}
			set
			{
				lclBackStyle=value;
				if (NotateId!=IntPtr.Zero)
				{
					int XNstat=WorkerImports.WrkrSetObjectAttributeLong(NotateId, LayerId, ElementId, Constants.LBF_BACK_STYLE, (int)value);
					if ((int)NotateXpressResult.Success!=XNstat)
					{
						ErrorHandler.HandleNotateError(XNstat);
						return;
					}
				}
			}
		}
		/// <summary>
		/// Gets or sets the HatchStyle for the image.
		/// </summary>
		/// <value>
		/// <see cref="HatchStyle"/>
		/// </value>
		/// <remarks>
		/// The style of the hatch brush.
		/// </remarks>
		public HatchStyle HatchStyle
		{
			get
			{
				Int64 ValReturned=(Int32)lclHatchStyle;
					
				if (NotateId!=IntPtr.Zero)
				{
					ValReturned=(Int32)lclHatchStyle;
					int XNstat=WorkerImports.WrkrGetObjectAttributeLong(NotateId, LayerId, ElementId, Constants.LBF_HATCH_STYLE, out ValReturned);
					if ((int)NotateXpressResult.Success!=XNstat)
					{
						ErrorHandler.HandleNotateError(XNstat);
					}
				}
				lclHatchStyle=(HatchStyle)((Int32)ValReturned);
				return lclHatchStyle;
			}
			set
			{
				lclHatchStyle=value;
				if (NotateId!=IntPtr.Zero)
				{
					int XNstat=WorkerImports.WrkrSetObjectAttributeLong(NotateId, LayerId, ElementId, Constants.LBF_HATCH_STYLE, (int)value);
					if ((int)NotateXpressResult.Success!=XNstat)
					{
						ErrorHandler.HandleNotateError(XNstat);
						return;
					}
				}
			}
		}
		/// <summary>
		/// Gets or sets the type of autosizing used for the ImageTool.
		/// </summary>
		/// <remarks>
		/// Note that Microsoft .NET bitmap stretching is pretty poor; therefore, forcing
		/// aspect ratios when resizing images may result in extremely blocky renditions.
		/// </remarks>
		public AutoSize AutoSize
		{
			get
			{
				Int64 ValReturned=(Int32)lclAutoSize;
					
				if (NotateId!=IntPtr.Zero)
				{
					ValReturned=(Int32)lclAutoSize;
					int XNstat=WorkerImports.WrkrGetObjectAttributeLong(NotateId, LayerId, ElementId, Constants.LBF_IMAGE_AUTO_SIZE, out ValReturned);
					if ((int)NotateXpressResult.Success!=XNstat)
					{
						ErrorHandler.HandleNotateError(XNstat);
					}
				}
				lclAutoSize=(AutoSize)((Int32)ValReturned);
				return lclAutoSize;
			}
			set
			{
				lclAutoSize=value;
				if (NotateId!=IntPtr.Zero)
				{
					int XNstat=WorkerImports.WrkrSetObjectAttributeLong(NotateId, LayerId, ElementId, Constants.LBF_IMAGE_AUTO_SIZE, (int)value);
					if ((int)NotateXpressResult.Success!=XNstat)
					{
						ErrorHandler.HandleNotateError(XNstat);
						return;
					}
				}
			}
		}
		#endregion
	}
}
