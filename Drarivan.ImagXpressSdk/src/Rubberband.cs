using System;
using System.Drawing;

namespace Drarivan.ImagXpressSdk
{
    /// <summary>
    /// The selection rectangle an ImageXView draws while it is dragged; points are given in view
    /// coordinates and kept in image pixels.
    /// </summary>
    public class Rubberband
    {
        private readonly ImageXView _view;
        private PointF _start;
        private PointF _end;
        private bool _present;
        private bool _dragging;

        internal Rubberband(ImageXView view)
        {
            _view = view;
        }

        public void Start(Point point)
        {
            _start = _end = _view.ToImage(point);
            _present = _dragging = true;
            _view.Invalidate();
        }

        public void Update(Point point)
        {
            if (_dragging)
            {
                _end = _view.ToImage(point);
                _view.Invalidate();
            }
        }

        public void Stop()
        {
            _dragging = false;
        }

        public void Clear()
        {
            _present = _dragging = false;
            _view.Invalidate();
        }

        /// <summary>
        /// Returns the selected part of the view's image as a new image.
        /// </summary>
        public ImageX Copy()
        {
            if (_view.Image == null)
            {
                ErrorHandler.HandleError(typeof(ImageXView), Result.ErrorNoImage);
            }
            Rectangle area = Rectangle.Intersect(Area, new Rectangle(0, 0, _view.Image.Width, _view.Image.Height));
            if (!_present || area.IsEmpty)
            {
                ErrorHandler.HandleError(typeof(ImageXView), Result.ErrorInvalidAreaOrRegion);
            }
            return new ImageX(ImageX.Copy(_view.Image.Current, area), ImageXFormat.Unknown);
        }

        internal bool Present
        {
            get { return _present; }
        }

        /// <summary>
        /// The selection in image pixels, at least one pixel wide and high.
        /// </summary>
        internal Rectangle Area
        {
            get
            {
                int left = (int)Math.Floor(Math.Min(_start.X, _end.X));
                int top = (int)Math.Floor(Math.Min(_start.Y, _end.Y));
                int right = Math.Max(left + 1, (int)Math.Floor(Math.Max(_start.X, _end.X)));
                int bottom = Math.Max(top + 1, (int)Math.Floor(Math.Max(_start.Y, _end.Y)));
                return Rectangle.FromLTRB(left, top, right, bottom);
            }
        }
    }
}
