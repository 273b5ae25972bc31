namespace Drarivan.NotateXpressSdk
{
	/// <summary>
	///The Notate Express Block Highlight tool shares basic characteristics with other Notate Express tools, 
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
	public class BlockHighlightToolbarDefaults : BaseToolbarDefaults
	{
		/// <summary>
		///The Notate Express Block Highlight tool shares basic characteristics with other Notate Express tools, 
		///but it also has some characteristics that make it unique.
		///Only the characteristics that are unique to the Block Highlight tool are detailed in this section.
		///For further information about the other characteristics of this tool, 
		///refer to the Basic Programming With Notate Express and the Notate Express Tools and Features sections of this manual.
		/// 
		/// </summary>
		public BlockHighlightToolbarDefaults()
		{
		}
		/// <summary>
		/// The specific type is considered FillColor.
		/// Satisfies MyBlockHighLightToolbarDefaults->FillColor->Get and Set.
		/// </summary>
		public System.Drawing.Color FillColor
		{
			get
			{
				System.Drawing.Color lclColorCorrected=new System.Drawing.Color();
				long lclValue=0;
				lclColorCorrected=System.Drawing.Color.Black;
				if(Connected)
				{
					int Result;
					if(LayerBased)
					{
						Result = (WorkerImports.WrkrGetToolAttributeLong(NotateId,
							LayerId,(int)NotateXpressToolId.BlockHighlight,(int)NotateXpressAttribId.FillColor,out lclValue));
					} 
					else 
					{
						Result = (WorkerImports.WrkrGetToolDefaultAttribute(NotateId,
							(int)NotateXpressToolId.BlockHighlight,(int)NotateXpressAttribId.FillColor,out lclValue));
					}
					lclColorCorrected=System.Drawing.ColorTranslator.FromOle((int)lclValue);
					if(Result!=(int)NotateXpressResult.Success)
					{
						ErrorHandler.HandleNotateError(Result);
					}
					return lclColorCorrected;
				}
				else
				{
					ErrorHandler.HandleNotateError((int)NotateXpressResult.Error_InvalidEngine);
					return lclColorCorrected;
				}
			}
			set
			{
				if(Connected)
				{
					int Result;
					if(LayerBased)
					{
						Result = (WorkerImports.WrkrSetToolAttributeLong(NotateId,LayerId,
							(int)NotateXpressToolId.BlockHighlight,(int)NotateXpressAttribId.FillColor,(ulong)System.Drawing.ColorTranslator.ToWin32(value)));
					} 
					else 
					{
						Result = (WorkerImports.WrkrSetToolDefaultAttribute(NotateId,
							(int)NotateXpressToolId.BlockHighlight,(int)NotateXpressAttribId.FillColor,(ulong)System.Drawing.ColorTranslator.ToWin32(value)));
					}

					if(Result!=(int)NotateXpressResult.Success)
					{
						ErrorHandler.HandleNotateError(Result);
					}
				}
				else
				{
					ErrorHandler.HandleNotateError((int)NotateXpressResult.Error_InvalidEngine);
				}
			}
		}
	}
}
