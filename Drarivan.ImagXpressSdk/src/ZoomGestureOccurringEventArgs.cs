using System;
using System.Drawing;
using System.Security;

namespace Drarivan.ImagXpressSdk
{
  /// <summary>
  /// Provides arguments for zoom handling when using Touch.
  /// </summary>
  public class ZoomGestureOccurringEventArgs : EventArgs
  {
    double _zoomCoefficient;
    System.Drawing.Point _center = new Point(0, 0);

    /// <summary>
    /// Initializes a new instance of the ZoomGestureOccurringEventArgs class.
    /// </summary>
    public ZoomGestureOccurringEventArgs()
    {
    }

    internal ZoomGestureOccurringEventArgs(TouchZoomEventInfo eventInfo)
    {
      _center.X = eventInfo.centerX;
      _center.Y = eventInfo.centerY;
      _zoomCoefficient = eventInfo.fZoomCoefficient;
    }

    /// <summary>
    /// Gets the point the image is around which to zoom.
    /// </summary>
    public System.Drawing.Point ZoomCenterPoint
    {
      get { return _center; }
    }

    /// <summary>
    /// Gets the zoom factor between the current event and the last event.
    /// </summary>
    public double ZoomCoefficientSinceLastEventFiring
    {
      get { return _zoomCoefficient; }
    }
  }
}
