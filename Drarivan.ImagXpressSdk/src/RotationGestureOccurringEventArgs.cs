using System.Drawing;
using System.Security;

namespace Drarivan.ImagXpressSdk
{
  /// <summary>
  /// Provides arguments for rotation handling when using Touch.
  /// </summary>
  public class RotationGestureOccurringEventArgs : System.EventArgs
  {
    private double _angle;
    private System.Drawing.Point _center = new Point(0, 0);

    /// <summary>
    /// Initializes a new instance of the RotationGestureOccurringEventArgs class.
    /// </summary>
    public RotationGestureOccurringEventArgs()
    {

    }

    internal RotationGestureOccurringEventArgs(TouchRotateEventInfo eventInfo)
    {
      _center.X = eventInfo.centerX;
      _center.Y = eventInfo.centerY;
      _angle = eventInfo.fAngle;
    }

    /// <summary>
    /// Gets the point around which the image is rotating.
    /// </summary>
    public Point RotationCenterPoint
    {
      get { return _center; }
    }

    /// <summary>
    /// Gets the number of degrees, partial or full, that the image has rotated.
    /// </summary>
    public double DegreesRotated
    {
      get { return _angle; }
    }
  }
}
