using System;
using System.Drawing;
using System.Security;

namespace Drarivan.ImagXpressSdk
{
	/// <summary>
	/// Provides arguments for flick handling when using Touch.
	/// </summary>
	public class FlickEventArgs : EventArgs
	{
    FlickDirection _direction;
    Point _location = new Point(0, 0);

    /// <summary>
    /// Initializes a new instance of the FlickEventArgs class.
    /// </summary>
    public FlickEventArgs()
    {
    }

    internal FlickEventArgs(TouchFlickEventInfo eventInfo)
    {
      _direction = eventInfo.flickDirection;
      _location.X = eventInfo.locationX;
      _location.Y = eventInfo.locationY;
    }

    /// <summary>
    /// Gets the direction that the user flicked.
    /// </summary>
    public FlickDirection Direction
    {
      get { return _direction; }
    }

    /// <summary>
    /// Gets where the flick gesture started.
    /// </summary>
    public Point FlickStartLocation
    {
      get { return _location; }
    }
  }
}
