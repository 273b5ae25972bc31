using System;
using System.Drawing;

namespace Drarivan.NotateXpressSdk
{
	/// <summary>
	/// Creates a free hand drawing tool that enables users 
	/// to draw a line or a hollow or solid shape.
	/// </summary>
	public class FreeHandTool : Element
	{
		// lclPenWidth - 
		// this is an internal store for the PenWidth property
		// this is necessary so you can have the property set prior to the
		// internal object being created.  1.785.238
		private long lclPenWidth = 2;

		// lclPenColor - 
		// this is an internal store for the PenColor property
		// this is necessary so you can have the property set prior to the
		// internal object being created.  1.785.238
		private Color lclPenColor = new Color();
		
		// lclPoints - 
		// this is an internal store for the GetPoints Property
		// this is necessary so you can have the property set prior to the
		// internal object being created.
		private Point[] lclPoints = new Point[0];

		// lclPenStyle - 
		// this is an internal store for the PenStyle Property
		// this is necessary so you can have the property set prior to the
		// internal object being created.  1.785.238
		private PenStyle lclPenStyle = PenStyle.Solid;

		// lclPenFillStyle - 
		// this is an internal store for the PenFillStyle Property
		// this is necessary so you can have the property set prior to the
		// internal object being created.  1.785.238
		private PenFillStyle lclPenFillStyle = PenFillStyle.Opaque;

		/// <summary>
		/// Initializes a new instance of the FreeHandTool class.
		/// </summary>
		public FreeHandTool()
		{		
			lclPenColor = Color.FromArgb(255, 0, 255);
		}

		/// <summary>
		/// (Internal Only)  Creates the element in the specified img using the property's values..
		/// </summary>
		protected internal override void SetSpecificElement(IntPtr internalNotateId)
		{
			// Not connected we just need to set historical properties in the class
			//...set the property that was set before the object was created.
			int returnCode = WorkerImports.WrkrPrgSetElementAttributeLong(internalNotateId, ElementId, DefaultLayerAttribs.Width, (ulong)lclPenWidth);
			if(returnCode != 0)
			{
				ErrorHandler.HandleNotateError(returnCode);
			}
			returnCode = WorkerImports.WrkrPrgSetElementAttributeLong(internalNotateId, ElementId, DefaultLayerAttribs.PenColor, (ulong)ColorTranslator.ToWin32(lclPenColor));
			if(returnCode != 0)
			{
				ErrorHandler.HandleNotateError(returnCode);
			}
			// add the points to the tool...
			for(int i = 0; i < lclPoints.Length; i++)
			{
				returnCode = WorkerImports.WrkrElementAddPoint(internalNotateId, ElementId, lclPoints[i].X, lclPoints[i].Y);
				if(returnCode != 0)
				{
					ErrorHandler.HandleNotateError(returnCode);
				}
			}
			returnCode = WorkerImports.WrkrPrgSetElementAttributeLong(internalNotateId, ElementId, DefaultLayerAttribs.PenStyle, (ulong)lclPenStyle);
			if(returnCode != 0)
			{
				ErrorHandler.HandleNotateError(returnCode);
			}
			returnCode = WorkerImports.WrkrPrgSetElementAttributeLong(internalNotateId, ElementId, DefaultLayerAttribs.PenFillStyle, (ulong)lclPenFillStyle);
			if(returnCode != 0)
			{
				ErrorHandler.HandleNotateError(returnCode);
			}
		}

		/// <summary>
		/// Gets or sets the width of the free hand tool line.
		/// </summary>
		/// <value>The value representing the width of the pen.</value>
		public int PenWidth
		{
			get
			{
				if(NotateId != IntPtr.Zero)
				{
					int returnCode = WorkerImports.WrkrGetObjectAttributeLong(NotateId, LayerId, ElementId, DefaultLayerAttribs.Width, out lclPenWidth);
					if(returnCode != 0)
					{
						ErrorHandler.HandleNotateError(returnCode);
					}
				}
				return (int)lclPenWidth;
			}
			set
			{
				lclPenWidth = value;
				if(NotateId != IntPtr.Zero)
				{
					int returnCode = WorkerImports.WrkrSetObjectAttributeLong(NotateId, LayerId, ElementId, DefaultLayerAttribs.Width, value);
					if(returnCode != 0)
					{
						ErrorHandler.HandleNotateError(returnCode);
					}
				}
			}
		}

		/// <summary>
		/// Gets or sets the default pen color for the free hand tool.
		/// The default color is Color.FromArgb(255,0,255).
		/// </summary>
		public Color PenColor
		{
			get
			{
				if(NotateId != IntPtr.Zero)
				{
					long tmpVal;
					int returnCode = WorkerImports.WrkrGetObjectAttributeLong(NotateId, LayerId, ElementId, DefaultLayerAttribs.PenColor, out tmpVal);
					lclPenColor = ColorTranslator.FromOle((int)tmpVal);
					if(returnCode != 0)
					{
						ErrorHandler.HandleNotateError(returnCode);
					}
				}
				return lclPenColor;
			}
			set
			{
				lclPenColor = value;
				if(NotateId != IntPtr.Zero)
				{
					int returnCode = WorkerImports.WrkrSetObjectAttributeLong(NotateId, LayerId, ElementId, DefaultLayerAttribs.PenColor, ColorTranslator.ToWin32(lclPenColor));
					if(returnCode != 0)
					{
						ErrorHandler.HandleNotateError(returnCode);
					}
				}
			}
		}
		
		/// <summary>
		/// Gets or sets the PenStyle for the free hand tool.
		/// </summary>
		/// <value>One of the PenStyle values.</value>
		public PenStyle PenStyle
		{
			get
			{
				long tmpVal = (int)lclPenStyle;
				if(NotateId != IntPtr.Zero)
				{
					tmpVal = (int)lclPenStyle;
					int returnCode = WorkerImports.WrkrGetObjectAttributeLong(NotateId, LayerId, ElementId, DefaultLayerAttribs.PenStyle, out tmpVal);
					if(returnCode != 0)
					{
						ErrorHandler.HandleNotateError(returnCode);
					}
					lclPenStyle = (PenStyle) ((int)tmpVal);
				}
				return lclPenStyle;
			}
			set
			{
				lclPenStyle = value;
				if(NotateId != IntPtr.Zero)
				{
					int returnCode = WorkerImports.WrkrSetObjectAttributeLong(NotateId, LayerId, ElementId, DefaultLayerAttribs.PenStyle, (int)value);
					if(returnCode != 0)
					{
						ErrorHandler.HandleNotateError(returnCode);
					}
				}
			}
		}

		/// <summary>
		/// Gets or sets the PenFillStyle applied to the free hand tool.
		/// </summary>
		/// <value>One of the PenFillStyle values.</value>
		public PenFillStyle PenFillStyle
		{
			get
			{
				long tmpVal = (int)lclPenFillStyle;
				if(NotateId != IntPtr.Zero)
				{
					tmpVal = (int)lclPenFillStyle;
					int returnCode = WorkerImports.WrkrGetObjectAttributeLong(NotateId, LayerId, ElementId, DefaultLayerAttribs.PenFillStyle, out tmpVal);
					if(returnCode != 0)
					{
						ErrorHandler.HandleNotateError(returnCode);
					}
					lclPenFillStyle = (PenFillStyle) ((int)tmpVal);
				}				
				return lclPenFillStyle;
			}
			set
			{
				lclPenFillStyle = value;
				if(NotateId != IntPtr.Zero)
				{
					int returnCode = WorkerImports.WrkrSetObjectAttributeLong(NotateId, LayerId, ElementId, DefaultLayerAttribs.PenFillStyle, (int)value);
					if(returnCode != 0)
					{
						ErrorHandler.HandleNotateError(returnCode);
					}
				}
			}
		}

		/// <summary>
		/// Gets the array of points that make up the free hand shape.
		/// </summary>
		/// <returns>An array of point structures.</returns>
		public Point[] GetPoints()
		{
			if(NotateId != IntPtr.Zero)
			{
				Point[] tmpPoints;
				Point tmpPoint = new Point(0);
				
				long tmpSize;
				int returnCode = WorkerImports.WrkrGetObjectAttributeLong(NotateId, LayerId, ElementId, DefaultLayerAttribs.PointCount, out tmpSize);
				if(returnCode != 0)
				{
					ErrorHandler.HandleNotateError(returnCode);
				}
				tmpPoints = new Point[tmpSize];
					
				for(int i = 0; i < tmpSize; i++)
					{							
						int tmpX, tmpY;
						returnCode = WorkerImports.WrkrPrgGetItemPoint(NotateId, LayerId, ElementId, i, out tmpX, out tmpY);
						if(returnCode != 0)
						{
							ErrorHandler.HandleNotateError(returnCode);
						}
						tmpPoint.X = tmpX;
						tmpPoint.Y = tmpY;

						tmpPoints.SetValue(tmpPoint, i);
					}
				lclPoints = tmpPoints;
			}
			return lclPoints;
		}

		/// <summary>
		/// Sets the array of points that make up the free hand tool.
		/// Sets the tool's point attribute.
		/// </summary>
		/// <param name="points">Array of points that specify the free hand line shape.</param>
		public void SetPoints(Point[] points)
		{	
			lclPoints = points;
			if(NotateId != IntPtr.Zero)
			{
				for(int i = 0; i < lclPoints.Length; i++)
				{
					int returnCode = WorkerImports.WrkrPrgSetItemPoint(NotateId, LayerId, ElementId, i, lclPoints[i].X, lclPoints[i].Y);
					if(returnCode != 0)
					{
						ErrorHandler.HandleNotateError(returnCode);
					}
				}
			}
		}		
	}
}
