/*
 * Hands a print-image event handler a drawing surface, two rectangles, a measuring unit and a
 * print type, all fixed at construction and read-only afterwards.
 */
using System;
using System.Drawing;


namespace Drarivan.ImagXpressSdk
{
	public class PrintImageEventArgs: EventArgs
	{
#region Private Fields
		private Graphics _graphics;
		/// <summary>
		/// Starts as an empty rectangle at the origin; the parameterless constructor keeps this and
		/// the Pixel unit.
		/// </summary>
		private System.Drawing.Rectangle _printRectangle = new Rectangle(0, 0, 0, 0);
		private GraphicsUnit _graphicsUnit = GraphicsUnit.Pixel;
		private System.Drawing.Rectangle _imageRectangle = new Rectangle(0, 0, 0, 0);
		private PrintType _printType;
#endregion
#region Constructors and Destructors
		/// <summary>
		/// Leaves Graphics null, so a handler receiving this instance has no surface to draw on.
		/// </summary>
		public PrintImageEventArgs() {}
		/// <summary>
		/// Internal, so only code in this assembly can build populated arguments.
		/// </summary>
		internal PrintImageEventArgs(Graphics g, Rectangle printRectangle, GraphicsUnit graphicsUnit,
			Rectangle imageRectangle, PrintType printType)
		{
			
			_graphics = g;
			_printRectangle = printRectangle;
			_graphicsUnit = graphicsUnit;
			_imageRectangle = imageRectangle;
			_printType = printType;
		}
#endregion

#region Properties
		public Graphics Graphics
		{
			get { return _graphics; }
		}

		public System.Drawing.Rectangle PrintRectangle
		{
			get { return _printRectangle; }
		}

		public GraphicsUnit GraphicsUnit
		{
			get { return _graphicsUnit; }
		}
		
		public System.Drawing.Rectangle ImageRectangle
		{
			get { return _imageRectangle; }
		}

		public PrintType PrintType
		{
			get { return _printType; }
		}
#endregion

	}

}
