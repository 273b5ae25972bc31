using System;
using System.ComponentModel;
using System.Drawing;
using System.Drawing.Drawing2D;
using System.Windows.Forms;

namespace Drarivan.ImagXpressSdk
{
    /// <summary>
    /// A control that shows an ImageX at a zoom factor or fitted to the control, with a rubberband
    /// selection and the Touch settings of the view.
    /// </summary>
    public class ImageXView : ScrollableControl
    {
        private IntPtr _pView = WorkerImports.PS_CreateView();
        private readonly Touch _touch;
        private readonly Rubberband _rubberband;
        private ImageX _image;
        private AutoResizeType _autoResize = AutoResizeType.None;
        private double _zoomFactor = 1.0;

        public ImageXView(IContainer container)
        {
            _touch = new Touch(_pView);
            _rubberband = new Rubberband(this);
            SetStyle(ControlStyles.AllPaintingInWmPaint | ControlStyles.ResizeRedraw | ControlStyles.UserPaint, true);
            AutoScroll = true;
            container.Add(this);
        }

        /// <summary>
        /// Gets or sets the image shown.
        /// </summary>
        [Browsable(false)]
        [DesignerSerializationVisibility(DesignerSerializationVisibility.Hidden)]
        public ImageX Image
        {
            get { return _image; }
            set
            {
                if (_image != null)
                {
                    _image.Changed -= OnImageChanged;
                }
                _image = value;
                if (_image != null)
                {
                    _image.Changed += OnImageChanged;
                }
                OnImageChanged(this, EventArgs.Empty);
            }
        }

        /// <summary>
        /// Gets or sets whether the image is shown at ZoomFactor or fitted to the view.
        /// </summary>
        [DefaultValue(AutoResizeType.None)]
        public AutoResizeType AutoResize
        {
            get { return _autoResize; }
            set
            {
                _autoResize = value;
                OnImageChanged(this, EventArgs.Empty);
            }
        }

        /// <summary>
        /// Gets or sets the zoom (1.0 is 100%); with BestFit it reads the zoom that fits the view.
        /// </summary>
        [DefaultValue(1.0)]
        public double ZoomFactor
        {
            get
            {
                if (_autoResize == AutoResizeType.BestFit && Shown)
                {
                    double fit = Math.Min((double)ClientSize.Width / _image.Width, (double)ClientSize.Height / _image.Height);
                    return fit > 0 ? fit : _zoomFactor;
                }
                return _zoomFactor;
            }
            set
            {
                if (value <= 0)
                {
                    ErrorHandler.HandleError(typeof(ImageXView), Result.ErrorInvalidPropertyValue, "ZoomFactor must be above 0.");
                }
                _zoomFactor = value;
                OnImageChanged(this, EventArgs.Empty);
            }
        }

        [Browsable(false)]
        public Rubberband Rubberband
        {
            get { return _rubberband; }
        }

        [Browsable(false)]
        public Touch Touch
        {
            get { return _touch; }
        }

        private bool Shown
        {
            get { return _image != null && !_image.IsEmpty; }
        }

        internal PointF ToImage(Point point)
        {
            double zoom = ZoomFactor;
            return new PointF((float)((point.X - AutoScrollPosition.X) / zoom), (float)((point.Y - AutoScrollPosition.Y) / zoom));
        }

        private void OnImageChanged(object sender, EventArgs e)
        {
            if (Shown && _autoResize == AutoResizeType.None)
            {
                AutoScrollMinSize = new Size((int)(_image.Width * _zoomFactor), (int)(_image.Height * _zoomFactor));
            }
            else
            {
                AutoScrollMinSize = Size.Empty;
            }
            Invalidate();
        }

        protected override void OnPaint(PaintEventArgs e)
        {
            base.OnPaint(e);
            if (!Shown)
            {
                return;
            }
            double zoom = ZoomFactor;
            Point origin = AutoScrollPosition;
            e.Graphics.InterpolationMode = zoom < 1 ? InterpolationMode.HighQualityBilinear : InterpolationMode.NearestNeighbor;
            e.Graphics.PixelOffsetMode = PixelOffsetMode.Half;
            e.Graphics.DrawImage(_image.Current, new Rectangle(origin.X, origin.Y, (int)(_image.Width * zoom), (int)(_image.Height * zoom)));

            if (_rubberband.Present)
            {
                Rectangle area = _rubberband.Area;
                using (Pen pen = new Pen(Color.Black) { DashStyle = DashStyle.Dash })
                {
                    e.Graphics.DrawRectangle(pen, (int)(origin.X + area.X * zoom), (int)(origin.Y + area.Y * zoom), (int)(area.Width * zoom), (int)(area.Height * zoom));
                }
            }
        }

        protected override void Dispose(bool disposing)
        {
            if (_pView != IntPtr.Zero)
            {
                WorkerImports.PS_DestroyView(_pView);
                _pView = IntPtr.Zero;
            }
            if (_image != null)
            {
                _image.Changed -= OnImageChanged;
            }
            base.Dispose(disposing);
        }
    }
}
