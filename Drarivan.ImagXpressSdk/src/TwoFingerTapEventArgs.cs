using System.Drawing;
using System.Security;

namespace Drarivan.ImagXpressSdk
{
  /// <summary>
  /// Provides arguments for two finger tap events when using Touch.
  /// </summary>
  public class TwoFingerTapEventArgs : System.EventArgs
  {
    private System.Drawing.Point _finger1 = new System.Drawing.Point(0, 0);
    private System.Drawing.Point _finger2 = new System.Drawing.Point(0, 0);

    /// <summary>
    /// Initializes a new instance of the TwoFingerTapEventArgs class.
    /// </summary>
    public TwoFingerTapEventArgs()
    {

    }

    internal TwoFingerTapEventArgs(TouchTwoFingerTapEventInfo eventInfo)
    {
      _finger1.X = eventInfo.fingerX1;
      _finger1.Y = eventInfo.fingerY1;
      _finger2.X = eventInfo.fingerX2;
      _finger2.Y = eventInfo.fingerY2;
    }

    /// <summary>
    /// Gets the point of the first touch to the two finger tap gesture.
    /// </summary>
    public System.Drawing.Point FirstFingerLocation
    {
      get { return _finger1; }
    }

    /// <summary>
    /// Gets the point of the second touch to the two finger tap gesture.
    /// </summary>
    public System.Drawing.Point SecondFingerLocation
    {
      get { return _finger2; }
    }
  }
}
