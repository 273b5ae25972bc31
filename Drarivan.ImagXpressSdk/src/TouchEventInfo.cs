/*
 * Sequential-layout structs that match the gesture records the worker reports for flick, pan,
 * rotate, two-finger tap and zoom Touch events. The field order and types set the native layout,
 * so reordering or retyping a field changes which bytes each field reads.
 */
using System.Runtime.InteropServices;

namespace Drarivan.ImagXpressSdk
{
    // The gesture data the worker reports for each Touch event.

    [StructLayout(LayoutKind.Sequential)]
    internal struct TouchFlickEventInfo
    {
        /// <summary>
        /// FlickDirection is an enum, so its underlying type sets how many bytes this field takes
        /// in the layout.
        /// </summary>
        public FlickDirection flickDirection;
        public int locationX;
        public int locationY;
    }

    [StructLayout(LayoutKind.Sequential)]
    internal struct TouchPanEventInfo
    {
        public int deltaX;
        public int deltaY;
        public int inertiaVectorX;
        public int inertiaVectorY;
    }

    [StructLayout(LayoutKind.Sequential)]
    internal struct TouchRotateEventInfo
    {
        public int centerX;
        public int centerY;
        public double fAngle;
    }

    [StructLayout(LayoutKind.Sequential)]
    internal struct TouchTwoFingerTapEventInfo
    {
        public int fingerX1;
        public int fingerY1;
        public int fingerX2;
        public int fingerY2;
    }

    [StructLayout(LayoutKind.Sequential)]
    internal struct TouchZoomEventInfo
    {
        public int centerX;
        public int centerY;
        public double fZoomCoefficient;
    }
}
