using System;
using System.Security;

namespace Drarivan.ImagXpressSdk
{
  /// <summary>
  /// Provides arguments for pan handling when using Touch.
  /// </summary>
  public class PanGestureOccurringEventArgs : EventArgs
  {
    System.Drawing.Point _inertiaVector = new System.Drawing.Point(0, 0);
    System.Drawing.Point _delta = new System.Drawing.Point(0, 0);

    /// <summary>
    /// Initializes a new instance of the PanGestureOccurringEventArgs class.
    /// </summary>
    public PanGestureOccurringEventArgs()
    {
      
    }

    internal PanGestureOccurringEventArgs(TouchPanEventInfo eventInfo)
    {
      _delta.X = eventInfo.deltaX;
      _delta.Y = eventInfo.deltaY;
      _inertiaVector.X = eventInfo.inertiaVectorX;
      _inertiaVector.Y = eventInfo.inertiaVectorY;
    }

    /// <summary>
    /// Gets the distance panned since the last event firing.
    /// </summary>
    public System.Drawing.Point DeltaSinceLastEventFiring
    {
      get { return _delta; }
    }

    /// <summary>
    /// The horizontal and vertical distances the image should pan to create an inertial pan effect as the gesture ends.
    /// </summary>
    public System.Drawing.Point InertialVector
    {
      get { return _inertiaVector; }
    }
  
    /// <summary>
    /// Whether or not there is an inertia vector.
    /// </summary>
    public bool HasInertia
    {
      get { return _inertiaVector != System.Drawing.Point.Empty; }
    }
  }
}
