namespace Drarivan.NotateXpressSdk
{
    using System;
    using System.Drawing;

/// <summary LineTool>
/// The LineTool object creates and draws a line of an interactive element, providing the
/// capability to set the pen thickness, pen color, pen style, pen fill style, as well as
/// the points that the object utilizes in its construction. It principally improves the
/// functionality of the Element class by providing information to render the object to bitmap memory.
/// </summary> 
	public class LineTool : Element
	{
//attributes
		private  EndPointStyle lclEndPointStyle;

		private EndPointStyle lclBeginPointStyle;

		private long lclPenWidth = 2;

		private Color lclPenColor = new Color(); 

		private Point[] lclPoints = new Point[0];

		private PenStyle lclPenStyle = PenStyle.Solid;

		private PenFillStyle lclPenFillStyle = PenFillStyle.Opaque;
// The constructor for the LineTool class.
		public LineTool() : base()
		{
			// set the default pen color

			lclPenColor = Color.Blue; //blue pencolor
		}

		/// <summary>
		/// Called by the layer, passes the NotateID down so that the Element can
		/// create itself.
		/// </summary>
		/// <param name="internalNotateId">NotateID of the Worker that owns
		/// that object.</param>
		protected internal override void SetSpecificElement(IntPtr internalNotateId)
		{
			int iReturn;

			// set the width of the pen
			iReturn = WorkerImports.WrkrPrgSetElementAttributeLong(internalNotateId,
				this.ElementId,
				(int)Line.PenWidth,
				(ulong)lclPenWidth);
			if (iReturn != 0)
				ErrorHandler.HandleNotateError(iReturn);

			// set the color of the pen
			iReturn = WorkerImports.WrkrPrgSetElementAttributeLong(internalNotateId,
				this.ElementId,
				(int)Line.PenColor,
				(ulong)ColorTranslator.ToWin32(lclPenColor));
			if (iReturn != 0)
				ErrorHandler.HandleNotateError(iReturn);


			int count = 0;
			for(count = 0; count < lclPoints.Length; count++)
			{
				iReturn = WorkerImports.WrkrElementAddPoint(internalNotateId,
					this.ElementId,
					lclPoints[count].X,
					lclPoints[count].Y);
				if (iReturn != 0)
					ErrorHandler.HandleNotateError(iReturn);
			}

			iReturn = WorkerImports.WrkrPrgSetElementAttributeLong(internalNotateId,
				this.ElementId,
				(int)Line.PenStyle,
				(ulong)lclPenStyle);
			if (iReturn != 0)
				ErrorHandler.HandleNotateError(iReturn);

			iReturn = WorkerImports.WrkrPrgSetElementAttributeLong(internalNotateId,
				this.ElementId,
				(int)Line.PenFillStyle,
				(ulong)lclPenFillStyle);
			if (iReturn != 0)
				ErrorHandler.HandleNotateError(iReturn);

			iReturn = WorkerImports.WrkrPrgSetElementAttributeLong(internalNotateId,
				this.ElementId,
				(int)Line.EndPointStyle,
				(ulong)lclEndPointStyle);
			if (iReturn != 0)
				ErrorHandler.HandleNotateError(iReturn);

			iReturn = WorkerImports.WrkrPrgSetElementAttributeLong(internalNotateId,
				this.ElementId,
				(int)Line.BeginPointStyle,
				(ulong)lclBeginPointStyle);
			if (iReturn != 0)
				ErrorHandler.HandleNotateError(iReturn);

		}

		/// <summary>
		/// Accesses the width of the pen to draw with.
		/// </summary>
		public int PenWidth
		{
			get
			{
				if (NotateId != IntPtr.Zero)
				{
					int iReturn;
					iReturn = WorkerImports.WrkrGetObjectAttributeLong(NotateId,
						this.LayerId,
						this.ElementId,
						(int)Line.PenWidth,
						out lclPenWidth);
					if (iReturn != 0)
						ErrorHandler.HandleNotateError(iReturn);
				}
				return ((int)lclPenWidth);
			}
			set
			{
				lclPenWidth = value;

				if (NotateId != IntPtr.Zero)
				{
					int iReturn = WorkerImports.WrkrSetObjectAttributeLong(NotateId, 
						this.LayerId,
						this.ElementId,
						(int)Line.PenWidth,
						value);
					if (iReturn != 0)
						ErrorHandler.HandleNotateError(iReturn);
				}
			}
		}

		/// <summary>
		/// Accesses the color of the pen to draw with.
		/// </summary>
		public Color PenColor
		{
			get
			{
				if (NotateId != IntPtr.Zero)
				{
					int iReturn;
					long penColor;

					iReturn = WorkerImports.WrkrGetObjectAttributeLong(NotateId,
						this.LayerId,
						this.ElementId,
						(int)Line.PenColor,
						out penColor);
					lclPenColor = ColorTranslator.FromOle((int)penColor);
					if (iReturn != 0)
						ErrorHandler.HandleNotateError(iReturn);
				}
				return (lclPenColor);
			}
			set
			{
				lclPenColor = value;

				if (NotateId != IntPtr.Zero)
				{
					int iReturn = WorkerImports.WrkrSetObjectAttributeLong(NotateId,
						this.LayerId,
						this.ElementId,
						(int)Line.PenColor,
						ColorTranslator.ToWin32(lclPenColor));
					if (iReturn != 0)
						ErrorHandler.HandleNotateError(iReturn);
				}
			}
		}

		/// <summary>
		/// Accesses the style of the pen to draw the path with. Can be either <see cref="Drarivan.NotateXpressSdk.PenStyle.Solid">Solid</see>, <see cref="Drarivan.NotateXpressSdk.PenStyle.Thick">Thick</see>, or <see cref="Drarivan.NotateXpressSdk.PenStyle.Transparent">Transparent</see>.
		/// </summary>
		public PenStyle PenStyle
		{
			get
			{
				long currentPenStyle = (int)lclPenStyle;
				if (NotateId != IntPtr.Zero)
				{
					currentPenStyle = (int)lclPenStyle;
					int iReturn;
					iReturn = WorkerImports.WrkrGetObjectAttributeLong(NotateId,
						this.LayerId,
						this.ElementId,
						(int)Line.PenStyle,
						out currentPenStyle);
					if (iReturn != 0)
						ErrorHandler.HandleNotateError(iReturn);
					lclPenStyle = (PenStyle)(int)currentPenStyle;
				}
				return (lclPenStyle);
			}
			set
			{
				lclPenStyle = value;

				if (NotateId != IntPtr.Zero)
				{
					int iReturn = WorkerImports.WrkrSetObjectAttributeLong(NotateId,
						this.LayerId,
						this.ElementId,
						(int)Line.PenStyle,
						(int)value);
					if (iReturn != 0)
						ErrorHandler.HandleNotateError(iReturn);
				}
			}
		}

		/// <summary>
		/// Accesses the style of the pen to fill any arrows (for instance) with. Can be
		/// either <see cref="Drarivan.NotateXpressSdk.PenFillStyle.Transparent">Transparent</see> or <see cref="Drarivan.NotateXpressSdk.PenFillStyle.Opaque">Opaque</see>.
		/// </summary>
		public PenFillStyle PenFillStyle
		{
			get
			{
				long currentPenfillStyle = (int)lclPenFillStyle;
				if (NotateId != IntPtr.Zero)
				{
					currentPenfillStyle = (int)lclPenFillStyle;
					int iReturn;
					iReturn = WorkerImports.WrkrGetObjectAttributeLong(NotateId,
						this.LayerId,
						this.ElementId,
						(int)Line.PenFillStyle,
						out currentPenfillStyle);
					if (iReturn != 0)
						ErrorHandler.HandleNotateError(iReturn);
					lclPenFillStyle = (PenFillStyle)(int)currentPenfillStyle;
				}
				return (lclPenFillStyle);
			}
			set
			{
				lclPenFillStyle = value;

				if (NotateId != IntPtr.Zero)
				{
					int iReturn = WorkerImports.WrkrSetObjectAttributeLong(NotateId,
						this.LayerId,
						this.ElementId,
						(int)Line.PenFillStyle,
						(int)value);
					if (iReturn != 0)
						ErrorHandler.HandleNotateError(iReturn);
				}
			}
		}

		/// <summary>
		/// Accesses the style of an arrow at the beginning of the element. Can be either
		/// <see cref="Drarivan.NotateXpressSdk.EndPointStyle.None">None</see> or <see cref="Drarivan.NotateXpressSdk.EndPointStyle.Arrow">Arrow</see>.
		/// </summary>
		public EndPointStyle BeginPointStyle
		{
			get
			{
				long currentEndPointStyle = (int)lclBeginPointStyle;
				if (NotateId != IntPtr.Zero)
				{
					currentEndPointStyle = (int)lclPenFillStyle;
					int iReturn;
					iReturn = WorkerImports.WrkrGetObjectAttributeLong(NotateId,
						this.LayerId,
						this.ElementId,
						(int)Line.BeginPointStyle,
						out currentEndPointStyle);
					if (iReturn != 0)
						ErrorHandler.HandleNotateError(iReturn);
					lclBeginPointStyle = (EndPointStyle)(int)currentEndPointStyle;
				}
				return (lclBeginPointStyle);
			}
			set
			{
				lclBeginPointStyle = value;

				if (NotateId != IntPtr.Zero)
				{
					int iReturn = WorkerImports.WrkrSetObjectAttributeLong(NotateId,
						this.LayerId,
						this.ElementId,
						(int)Line.BeginPointStyle,
						(int)value);
					if (iReturn != 0)
						ErrorHandler.HandleNotateError(iReturn);
				}
			}
		}

		/// <summary>
		/// Accesses the style of an arrow at the end of the element. Can be either
		/// <see cref="Drarivan.NotateXpressSdk.EndPointStyle.None">None</see> or <see cref="Drarivan.NotateXpressSdk.EndPointStyle.Arrow">Arrow</see>.
		/// </summary>
		public EndPointStyle EndPointStyle
		{
			get
			{
				long currentEndPointStyle = (int)lclEndPointStyle;
				if (NotateId != IntPtr.Zero)
				{
					currentEndPointStyle = (int)lclPenFillStyle;
					int iReturn;
					iReturn = WorkerImports.WrkrGetObjectAttributeLong(NotateId,
						this.LayerId,
						this.ElementId,
						(int)Line.EndPointStyle,
						out currentEndPointStyle);
					if (iReturn != 0)
						ErrorHandler.HandleNotateError(iReturn);
					lclEndPointStyle = (EndPointStyle)(int)currentEndPointStyle;
				}
				return (lclEndPointStyle);
			}
			set
			{
				lclEndPointStyle = value;

				if (NotateId != IntPtr.Zero)
				{
					int iReturn = WorkerImports.WrkrSetObjectAttributeLong(NotateId,
						this.LayerId,
						this.ElementId,
						(int)Line.EndPointStyle,
						(int)value);
					if (iReturn != 0)
						ErrorHandler.HandleNotateError(iReturn);
				}
			}
		}

		/// <summary>
		/// Returns an array of Point objects as points.
		/// </summary>
		public Point[] GetPoints()
		{
			
			if (NotateId != IntPtr.Zero)
			{
				Point[] NewPoints;
				Point ThePoint = new Point(0); 
				long lPointCount;
				int iReturn;
				// point count attribute
				iReturn = WorkerImports.WrkrGetObjectAttributeLong(NotateId,
					this.LayerId,
					this.ElementId,
					(int)NotateXpressAttribId.NumberPoints,
					out lPointCount);
				if (iReturn != 0)
					ErrorHandler.HandleNotateError(iReturn);
				
				NewPoints = new Point[lPointCount];
				
				for (int i=0; i < lPointCount; i++)
				{	
					int X;
					int Y;
					
					iReturn = WorkerImports.WrkrPrgGetItemPoint(NotateId,
						this.LayerId,
						this.ElementId,
						i,
						out X,
						out Y);
					if (iReturn != 0)
						ErrorHandler.HandleNotateError(iReturn);
					
					ThePoint.X = X;
					ThePoint.Y = Y;
					NewPoints.SetValue(ThePoint, i);
				}
				lclPoints = NewPoints;
			}
			return lclPoints;
		}

		/// <summary>
		/// Sets a array of Point objects as points.
		/// </summary>
		public void SetPoints(Point[] points)
		{
			lclPoints = points;
			if (NotateId != IntPtr.Zero)
			{
				int iReturn;
				for(int i=0; i < lclPoints.Length; i++)
				{
					iReturn = WorkerImports.WrkrPrgSetItemPoint(NotateId,
						this.LayerId,
						this.ElementId,
						i,
						lclPoints[i].X,
						lclPoints[i].Y);
					if (iReturn != 0)
						ErrorHandler.HandleNotateError(iReturn);
				}
			}
		}//end of set
	}//end of class LineTool
}
