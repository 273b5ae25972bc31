using System;

namespace Drarivan.NotateXpressSdk
{
	/// <summary>
	///The Notate Express Block Highlight tool shares basic characteristics with other Notate Express tools 
	///but it also has some characteristics that make it unique. 
	///Only the characteristics that are unique to the Block Highlight tool are detailed in this section. 
	///For further information about the other characteristics of this tool, 
	///refer to the Basic Programming With Notate Express and the Notate Express Tools and Features sections of this manual.
	///<para>Specific Toolbar Default Attributes</para>
	///<para>For the Block Highlight tool on the toolbar, you can set the FillColor attrib.
	///That is the only unique toolbar attribute specific to this tool.</para>
	///<para>Specific Block Highlight Tool Attributes</para> 
	///<para>For the Block Highlight tool, you can set the FillColor attrib.
	///That is the only unique toolbar attribute specific to this tool.</para>
	/// </summary>
	public class BlockHighlightTool : Element
	{
		private System.Drawing.Color lclFillColor = new System.Drawing.Color();

		/// <summary>
		///The Notate Express Block Highlight tool shares basic characteristics with other Notate Express tools 
		///but it also has some characteristics that make it unique. 
		///Only the characteristics that are unique to the Block Highlight tool are detailed in this section. 
		///For further information about the other characteristics of this tool, 
		///refer to the Basic Programming With Notate Express and the Notate Express Tools and Features sections of this manual.
		/// </summary>
		public BlockHighlightTool()
		{
			lclFillColor=System.Drawing.Color.Yellow;
		}
		/// <summary>
		///Satisfies MyClassMethodsSectionOverrides->SetSpecificElement.
		/// </summary>
		protected internal override void SetSpecificElement(IntPtr internalNotateId)
		{
			int Result=(WorkerImports.WrkrPrgSetElementAttributeLong(internalNotateId,ElementId,
				(int)NotateXpressAttribId.FillColor,(ulong)System.Drawing.ColorTranslator.ToWin32(lclFillColor)));
			if(Result!=(int)NotateXpressResult.Success)
			{
				ErrorHandler.HandleNotateError(Result);
			}
		}
		// The specific type is considered fillcolors.
		/// <summary>
		///Satisfies MyBlockHighlight->FillColor->Get.
		/// </summary>
		public System.Drawing.Color FillColor
		{
			get
			{
				if(NotateId!=System.IntPtr.Zero)
				{
					long lclLong;
					int Result=(WorkerImports.WrkrGetObjectAttributeLong(NotateId,LayerId,ElementId,(int)NotateXpressAttribId.FillColor,out lclLong));
					lclFillColor=System.Drawing.ColorTranslator.FromOle((int)lclLong);
					if(Result!=(int)NotateXpressResult.Success)
					{
						ErrorHandler.HandleNotateError(Result);
					}
				}
				return lclFillColor;
			}
			set
			{
				/// <summary>
				///Satisfies MyBlockHighlight->FillColor->Set.
				/// </summary>
				lclFillColor=value;
				if(NotateId!=System.IntPtr.Zero)
				{
					int Result=(WorkerImports.WrkrSetObjectAttributeLong(NotateId,LayerId,ElementId,(int)NotateXpressAttribId.FillColor,System.Drawing.ColorTranslator.ToWin32(lclFillColor)));
					if(Result!=(int)NotateXpressResult.Success)
					{
						ErrorHandler.HandleNotateError(Result);
					}
				}
			}
		}
	}
}
