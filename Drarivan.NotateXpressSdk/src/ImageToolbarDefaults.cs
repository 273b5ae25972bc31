using System;

namespace Drarivan.NotateXpressSdk
{
	/// <summary>
	/// Toolbar default settings for ImageTools.
	/// </summary>
	/// <remarks>
	/// The settings in this class construct the defaults for image elements and
	/// are the settings that will apply if they are not specified in the construction
	/// of the element directly.
	/// <para>Note: this is the generic version of the class.</para>
	/// </remarks>
	public class ImageToolbarDefaults:BaseToolbarDefaults
	{
		/// <summary>
		/// Creates a new instance of the ImageToolbarDefaults class.
		/// </summary>
		public ImageToolbarDefaults():base()
		{}

		#region properties
		/// <summary>
		/// Gets or sets the width of the pen for drawing the outline of an element.
		/// </summary>
		/// <value>
		/// The width of the pen for drawing the outline of the element. If set to 
		/// 0 or 1 the outline will be a single pixel drawn with the current 
		/// PenColor. On white and black and gray areas this may be difficult to see. 
		/// If wider than 2 then PenColor is used to draw the outline.
		/// </value>
		/// <remarks>
		/// Default is 1. Maximum is
		/// 64 on most devices (about one inch on screen). Assumes the measuring 
		/// unit is pixels).
		/// </remarks>
		/// <seealso cref="M:Drarivan.NotateXpressSdk.SetMeasuringUnit">SetMeasuringUnit</seealso>
		public Int32 PenWidth
		{
			get
			{
				Int64 ValReturned=0;
				if (Connected)
				{
					Int32 XNstat;
					if (LayerBased)
					{
						XNstat=WorkerImports.WrkrGetToolAttributeLong(NotateId, LayerId, Constants.FBF_IMAGE_TOOL, Constants.LBF_IMAGE_PEN_SIZE, out ValReturned);
					}
					else
					{
						XNstat=WorkerImports.WrkrGetToolDefaultAttribute(NotateId, Constants.FBF_IMAGE_TOOL, Constants.LBF_IMAGE_PEN_SIZE, out ValReturned);
					}
					if ((int)NotateXpressResult.Success!=XNstat)
					{
						ErrorHandler.HandleNotateError(XNstat);
					}
					return (Int32)ValReturned;
				}
				ErrorHandler.HandleNotateError((int)NotateXpressResult.Error_Invalid_Argument);
				return 0;
			}
			set
			{
				if (Connected)
				{
					Int32 XNstat;
					if (LayerBased)
					{
						XNstat=WorkerImports.WrkrSetToolAttributeLong(NotateId, LayerId, Constants.FBF_IMAGE_TOOL, Constants.LBF_IMAGE_PEN_SIZE, (UInt64)value);
					}
					else
					{
						XNstat=WorkerImports.WrkrSetToolDefaultAttribute(NotateId, Constants.FBF_IMAGE_TOOL, Constants.LBF_IMAGE_PEN_SIZE, (UInt64)value);
					}
					if (NotateXpressResult.Success!=(NotateXpressResult)XNstat)
					{
						ErrorHandler.HandleNotateError(XNstat);
						return;
					}
					return;
				}
				ErrorHandler.HandleNotateError((int)NotateXpressResult.Error_Invalid_Argument);
			}
		}
		/// <summary>
		/// Gets or sets the DIBHandle for the image contained in the element.
		/// </summary>
		/// <value>
		/// Handle to a DIB. 0 if no image is to be drawn.
		/// </value>
		/// <remarks>
		/// A Handle  for a Windows DIB that you have allocated. The image element 
		/// will draw the DIB and it may contains a link.
		/// </remarks>
		public IntPtr DibHandle
		{
			get
			{
				Int64 ValReturned=0;
				if (Connected)
				{
					Int32 XNstat;
					if (LayerBased)
					{
						XNstat=WorkerImports.WrkrGetToolAttributeLong(NotateId, LayerId, Constants.FBF_IMAGE_TOOL, Constants.LBF_IMAGE_IMAGE, out ValReturned);
					}
					else
					{
						XNstat=WorkerImports.WrkrGetToolDefaultAttribute(NotateId, Constants.FBF_IMAGE_TOOL, Constants.LBF_IMAGE_IMAGE, out ValReturned);
					}
					if ((int)NotateXpressResult.Success!=XNstat)
					{
						ErrorHandler.HandleNotateError(XNstat);
					}
					return new IntPtr(ValReturned);
				}
				ErrorHandler.HandleNotateError((int)NotateXpressResult.Error_Invalid_Argument);
				return new IntPtr(0);
			}
			set
			{
				if (Connected)
				{
					Int32 XNstat;
					if (LayerBased)
					{
						XNstat=WorkerImports.WrkrSetToolAttributeLong(NotateId, LayerId, Constants.FBF_IMAGE_TOOL, Constants.LBF_IMAGE_IMAGE, (UInt64)value.ToInt64());
					}
					else
					{
						XNstat=WorkerImports.WrkrSetToolDefaultAttribute(NotateId, Constants.FBF_IMAGE_TOOL, Constants.LBF_IMAGE_IMAGE, (UInt64)value.ToInt64());
					}
					if (NotateXpressResult.Success!=(NotateXpressResult)XNstat)
					{
						ErrorHandler.HandleNotateError(XNstat);
						return;
					}
					return;
				}
				ErrorHandler.HandleNotateError((int)NotateXpressResult.Error_Invalid_Argument);
			}
		}
		/// <summary>
		/// Gets or sets the PenColor for the image element.
		/// </summary>
		/// <remarks>
		/// PenColor is the color used to draw the line around the border of the element.
		/// </remarks>
		public System.Drawing.Color PenColor
		{
			get
			{
				System.Drawing.Color Value=new System.Drawing.Color();
				Int64 ValReturned=0;
					
				Value=System.Drawing.Color.Black;
				if (Connected)
				{
					Int32 XNstat;
					if (LayerBased)
					{
						XNstat=WorkerImports.WrkrGetToolAttributeLong(NotateId, LayerId, Constants.FBF_IMAGE_TOOL, Constants.LBF_IMAGE_PEN_COLOR, out ValReturned);
					}
					else
					{
						XNstat=WorkerImports.WrkrGetToolDefaultAttribute(NotateId, Constants.FBF_IMAGE_TOOL, Constants.LBF_IMAGE_PEN_COLOR, out ValReturned);
					}
					Value=System.Drawing.ColorTranslator.FromOle((int)ValReturned);
					if ((int)NotateXpressResult.Success!=XNstat)
					{
						ErrorHandler.HandleNotateError(XNstat);
						return Value;
					}
					return Value;
				}
				ErrorHandler.HandleNotateError((int)NotateXpressResult.Error_Invalid_Argument);
				return Value;
			}
			set
			{
				if (Connected)
				{
					Int32 XNstat;
					if (LayerBased)
					{
						XNstat=WorkerImports.WrkrSetToolAttributeLong(NotateId, LayerId, Constants.FBF_IMAGE_TOOL, Constants.LBF_IMAGE_PEN_COLOR, (UInt64)System.Drawing.ColorTranslator.ToWin32(value));
					}
					else
					{
						XNstat=WorkerImports.WrkrSetToolDefaultAttribute(NotateId, Constants.FBF_IMAGE_TOOL, Constants.LBF_IMAGE_PEN_COLOR, (UInt64)System.Drawing.ColorTranslator.ToWin32(value));
					}
					if (NotateXpressResult.Success!=(NotateXpressResult)XNstat)
					{
						ErrorHandler.HandleNotateError(XNstat);
						return;
					}
					return;
				}
				ErrorHandler.HandleNotateError((int)NotateXpressResult.Error_Invalid_Argument);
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
				System.Drawing.Color Value=new System.Drawing.Color();
				Int64 ValReturned=0;
				
				Value=System.Drawing.Color.Black;
				if (Connected)
				{
					Int32 XNstat;
					if (LayerBased)
					{
						XNstat=WorkerImports.WrkrGetToolAttributeLong(NotateId, LayerId, Constants.FBF_IMAGE_TOOL, Constants.LBF_IMAGE_FILL_COLOR, out ValReturned);
					}
					else
					{
						XNstat=WorkerImports.WrkrGetToolDefaultAttribute(NotateId, Constants.FBF_IMAGE_TOOL, Constants.LBF_IMAGE_FILL_COLOR, out ValReturned);
					}
					Value=System.Drawing.ColorTranslator.FromOle((int)ValReturned);
					if ((int)NotateXpressResult.Success!=XNstat)
					{
						ErrorHandler.HandleNotateError(XNstat);
						return Value;
					}
					return Value;
				}
				ErrorHandler.HandleNotateError((int)NotateXpressResult.Error_Invalid_Argument);
				return Value;
			}
			set
			{
				if (Connected)
				{
					Int32 XNstat;
					if (LayerBased)
					{
						XNstat=WorkerImports.WrkrSetToolAttributeLong(NotateId, LayerId, Constants.FBF_IMAGE_TOOL, Constants.LBF_IMAGE_FILL_COLOR, (UInt64)System.Drawing.ColorTranslator.ToWin32(value));
					}
					else
					{
						XNstat=WorkerImports.WrkrSetToolDefaultAttribute(NotateId, Constants.FBF_IMAGE_TOOL, Constants.LBF_IMAGE_FILL_COLOR, (UInt64)System.Drawing.ColorTranslator.ToWin32(value));
					}
					if (NotateXpressResult.Success!=(NotateXpressResult)XNstat)
					{
						ErrorHandler.HandleNotateError(XNstat);
						return;
					}
					return;
				}
				ErrorHandler.HandleNotateError((int)NotateXpressResult.Error_Invalid_Argument);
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
				System.Drawing.Color Value=new System.Drawing.Color();
				Int64 ValReturned=0;
					
				Value=System.Drawing.Color.Black;
				if (Connected)
				{
					Int32 XNstat;
					if (LayerBased)
					{
						XNstat=WorkerImports.WrkrGetToolAttributeLong(NotateId, LayerId, Constants.FBF_IMAGE_TOOL, Constants.LBF_HATCH_COLOR, out ValReturned);
					}
					else
					{
						XNstat=WorkerImports.WrkrGetToolDefaultAttribute(NotateId, Constants.FBF_IMAGE_TOOL, Constants.LBF_HATCH_COLOR, out ValReturned);
					}
					Value=System.Drawing.ColorTranslator.FromOle((int)ValReturned);
					if ((int)NotateXpressResult.Success!=XNstat)
					{
						ErrorHandler.HandleNotateError(XNstat);
						return Value;
					}
					return Value;
				}
				ErrorHandler.HandleNotateError((int)NotateXpressResult.Error_Invalid_Argument);
				return Value;
			}
			set
			{
				if (Connected)
				{
					Int32 XNstat;
					if (LayerBased)
					{
						XNstat=WorkerImports.WrkrSetToolAttributeLong(NotateId, LayerId, Constants.FBF_IMAGE_TOOL, Constants.LBF_HATCH_COLOR, (UInt64)System.Drawing.ColorTranslator.ToWin32(value));
					}
					else
					{
						XNstat=WorkerImports.WrkrSetToolDefaultAttribute(NotateId, Constants.FBF_IMAGE_TOOL, Constants.LBF_HATCH_COLOR, (UInt64)System.Drawing.ColorTranslator.ToWin32(value));
					}
					if (NotateXpressResult.Success!=(NotateXpressResult)XNstat)
					{
						ErrorHandler.HandleNotateError(XNstat);
						return;
					}
					return;
				}
				ErrorHandler.HandleNotateError((int)NotateXpressResult.Error_Invalid_Argument);
			}
		}
		/// <summary>
		/// Gets or sets the BackStyle for the image.
		/// </summary>
		/// <value>
		/// <see cref="Drarivan.NotateXpressSdk.BackStyle">BackStyle</see>
		/// </value>
		/// <remarks>
		/// BackStyle indicates whether or not to draw the OutColor when drawing the 
		/// image and how to treat the transparent color in the image if present.
		/// </remarks>
		public BackStyle BackStyle
		{
			get
			{
				BackStyle Value=new BackStyle();
				Int64 ValReturned=0;
					
				if (Connected)
				{
					Int32 XNstat;
					if (LayerBased)
					{
						XNstat=WorkerImports.WrkrGetToolAttributeLong(NotateId, LayerId, Constants.FBF_IMAGE_TOOL, Constants.LBF_BACK_STYLE, out ValReturned);
					}
					else
					{
						XNstat=WorkerImports.WrkrGetToolDefaultAttribute(NotateId, Constants.FBF_IMAGE_TOOL, Constants.LBF_BACK_STYLE, out ValReturned);
					}
					if ((int)NotateXpressResult.Success!=XNstat)
					{
						ErrorHandler.HandleNotateError(XNstat);
					}
					Value=(BackStyle)((Int32)ValReturned);
					return Value;
				}
				ErrorHandler.HandleNotateError((int)NotateXpressResult.Error_Invalid_Argument);
				return Value;
			}
			set
			{
				if (Connected)
				{
					Int32 XNstat;
					if (LayerBased)
					{
						XNstat=WorkerImports.WrkrSetToolAttributeLong(NotateId, LayerId, Constants.FBF_IMAGE_TOOL, Constants.LBF_BACK_STYLE, (UInt64)((Int32)value));
					}
					else
					{
						XNstat=WorkerImports.WrkrSetToolDefaultAttribute(NotateId, Constants.FBF_IMAGE_TOOL, Constants.LBF_BACK_STYLE, (UInt64)((Int32)value));
					}
					if (NotateXpressResult.Success!=(NotateXpressResult)XNstat)
					{
						ErrorHandler.HandleNotateError(XNstat);
						return;
					}
					return;
				}
				ErrorHandler.HandleNotateError((int)NotateXpressResult.Error_Invalid_Argument);
			}
		}
		/// <summary>
		/// Gets or sets the HatchStyle for the image.
		/// </summary>
		/// <value>
		/// <seealso cref="T:Drarivan.NotateXpressSdk.HatchStyle">HatchStyle</seealso>
		/// </value>
		/// <remarks>
		/// The style of the hatch brush.
		/// </remarks>
		public HatchStyle HatchStyle
		{
			get
			{
				HatchStyle Value=new HatchStyle();
				Int64 ValReturned=0;
					
				if (Connected)
				{
					Int32 XNstat;
					if (LayerBased)
					{
						XNstat=WorkerImports.WrkrGetToolAttributeLong(NotateId, LayerId, Constants.FBF_IMAGE_TOOL, Constants.LBF_HATCH_STYLE, out ValReturned);
					}
					else
					{
						XNstat=WorkerImports.WrkrGetToolDefaultAttribute(NotateId, Constants.FBF_IMAGE_TOOL, Constants.LBF_HATCH_STYLE, out ValReturned);
					}
					if ((int)NotateXpressResult.Success!=XNstat)
					{
						ErrorHandler.HandleNotateError(XNstat);
					}
					Value=(HatchStyle)((Int32)ValReturned);
					return Value;
				}
				ErrorHandler.HandleNotateError((int)NotateXpressResult.Error_Invalid_Argument);
				return Value;
			}
			set
			{
				if (Connected)
				{
					Int32 XNstat;
					if (LayerBased)
					{
						XNstat=WorkerImports.WrkrSetToolAttributeLong(NotateId, LayerId, Constants.FBF_IMAGE_TOOL, Constants.LBF_HATCH_STYLE, (UInt64)(Int32)value);
					}
					else
					{
						XNstat=WorkerImports.WrkrSetToolDefaultAttribute(NotateId, Constants.FBF_IMAGE_TOOL, Constants.LBF_HATCH_STYLE, (UInt64)(Int32)value);
					}
					if (NotateXpressResult.Success!=(NotateXpressResult)XNstat)
					{
						ErrorHandler.HandleNotateError(XNstat);
						return;
					}
					return;
				}
				ErrorHandler.HandleNotateError((int)NotateXpressResult.Error_Invalid_Argument);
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
				AutoSize Value=new AutoSize();
				Int64 ValReturned=0;
					
				if (Connected)
				{
					Int32 XNstat;
					if (LayerBased)
					{
						XNstat=WorkerImports.WrkrGetToolAttributeLong(NotateId, LayerId, Constants.FBF_IMAGE_TOOL, Constants.LBF_IMAGE_AUTO_SIZE, out ValReturned);
					}
					else
					{
						XNstat=WorkerImports.WrkrGetToolDefaultAttribute(NotateId, Constants.FBF_IMAGE_TOOL, Constants.LBF_IMAGE_AUTO_SIZE, out ValReturned);
					}
					if ((int)NotateXpressResult.Success!=XNstat)
					{
						ErrorHandler.HandleNotateError(XNstat);
					}
					Value=(AutoSize)((Int32)ValReturned);
					return Value;
				}
				ErrorHandler.HandleNotateError((int)NotateXpressResult.Error_Invalid_Argument);
				return AutoSize.None;
			}
			set
			{
				if (Connected)
				{
					Int32 XNstat;
					if (LayerBased)
					{
						XNstat=WorkerImports.WrkrSetToolAttributeLong(NotateId, LayerId, Constants.FBF_IMAGE_TOOL, Constants.LBF_IMAGE_AUTO_SIZE, (UInt64)((Int32)value));
					}
					else
					{
						XNstat=WorkerImports.WrkrSetToolDefaultAttribute(NotateId, Constants.FBF_IMAGE_TOOL, Constants.LBF_IMAGE_AUTO_SIZE, (UInt64)((Int32)value));
					}
					if (NotateXpressResult.Success!=(NotateXpressResult)XNstat)
					{
						ErrorHandler.HandleNotateError(XNstat);
						return;
					}
					return;
				}
				ErrorHandler.HandleNotateError((int)NotateXpressResult.Error_Invalid_Argument);
			}
		}
		/// <summary>
		/// Gets or sets the color to interpret as transparent when drawing an image.
		/// </summary>
		public System.Drawing.Color TransparentColor
		{
			get
			{
				System.Drawing.Color Value=new System.Drawing.Color();
				Int64 ValReturned=0;
				
				Value=System.Drawing.Color.Black;
				if (Connected)
				{
					Int32 XNstat;
					if (LayerBased)
					{
						XNstat=WorkerImports.WrkrGetToolAttributeLong(NotateId,LayerId, Constants.FBF_IMAGE_TOOL,Constants.LBF_TRANSPARENT_COLOR, out ValReturned);
					}
					else
					{
						XNstat=WorkerImports.WrkrGetToolDefaultAttribute(NotateId, Constants.FBF_IMAGE_TOOL, Constants.LBF_TRANSPARENT_COLOR, out ValReturned);
					}
					Value=System.Drawing.ColorTranslator.FromOle((int)ValReturned);
					if ((int)NotateXpressResult.Success!=XNstat)
					{
						ErrorHandler.HandleNotateError(XNstat);
						return Value;
					}
					return Value;
				}
				ErrorHandler.HandleNotateError((int)NotateXpressResult.Error_Invalid_Argument);
				return Value;
			}
			set
			{
				if (Connected)
				{
					Int32 XNstat;
					if (LayerBased)
					{
						XNstat=WorkerImports.WrkrSetToolAttributeLong(NotateId, LayerId, Constants.FBF_IMAGE_TOOL, Constants.LBF_TRANSPARENT_COLOR, (UInt64)System.Drawing.ColorTranslator.ToWin32(value));
					}
					else
					{
						XNstat=WorkerImports.WrkrSetToolDefaultAttribute(NotateId, Constants.FBF_IMAGE_TOOL, Constants.LBF_TRANSPARENT_COLOR, (UInt64)System.Drawing.ColorTranslator.ToWin32(value));
					}
					if (NotateXpressResult.Success!=(NotateXpressResult)XNstat)
					{
						ErrorHandler.HandleNotateError(XNstat);
						return;
					}
					return;
				}
				ErrorHandler.HandleNotateError((int)NotateXpressResult.Error_Invalid_Argument);
			}
		}
		#endregion
	}
}
