using System;
using System.Security;
using System.ComponentModel;

namespace Drarivan.ImagXpressSdk
{
  /// <summary>
  /// Provides access to touch interface.
  /// </summary>
  /// <remarks>
  /// The Touch class provides the ability to turn on and off the built-in touch operations for the ImageXView. Platform
  /// support must be checked before enabling built-in touch events on the ImageXView.  For more information on required capabilities and also
  /// which Windows versions are supported, visit Microsoft's Preferred apps: touch - Minimum Capabilities (http://msdn.microsoft.com/en-us/library/dn630680.aspx).  
  /// There is no guarantee that the same hardware that is used to check the OS and touch device support will be the device currently using Touch and other
  /// code that may rely on this support data.
  /// </remarks>
  public sealed class Touch
  {
    const TouchMode DefaultTouchMode = TouchMode.GesturesEnabled;
    const bool DefaultImagePanEnabled = true;
    const bool DefaultImageZoomEnabled = true;
    const bool DefaultImageRotateEnabled = true;
    const bool DefaultImageContextMenuEnabled = true;
    const bool DefaultRequireTwoFingerPan = false;
    const FireGestureOccurringEvent DefaultGestureOccurringEventsFiringMode = FireGestureOccurringEvent.OnlyWhenThereIsFingerMovement;
    const double DefaultMinimumRotationAngle = 10.0;
    const double DefaultTriggerRotationAngle = 45.0;

    bool _requireTwoFingerPan = DefaultRequireTwoFingerPan;
    FireGestureOccurringEvent _gestureOccurringEventsFiringMode = DefaultGestureOccurringEventsFiringMode;
    TouchMode _touchMode = DefaultTouchMode;
    bool _imagePanEnabled = DefaultImagePanEnabled;
    bool _imageZoomEnabled = DefaultImageZoomEnabled;
    bool _imageRotateEnabled = DefaultImageRotateEnabled;
    bool _imageContextMenuEnabled = DefaultImageContextMenuEnabled;
    double _minimumRotationAngle = DefaultMinimumRotationAngle;
    double _triggerRotationAngle = DefaultTriggerRotationAngle;

    IntPtr _viewPointer = IntPtr.Zero;

    internal Touch(IntPtr viewPointer)
    {
      _viewPointer = viewPointer;
    }

    internal bool IsAttached
    {
      get { return _viewPointer != IntPtr.Zero; }
    }

    void CheckError()
    {
      int result = 0;

      Result returnResult = Result.Ok;

      if (IsAttached)
      {
        result = WorkerImports.PS_GetIXError(_viewPointer, false);
        if (result != 0)
        {
          if (result < 0)
          {
            result = 0 - result;
          }

          returnResult = (Result)result;

          ErrorHandler.HandleError(typeof(ImageXView), returnResult);
        }
      }
      else
      {
        ErrorHandler.HandleError(typeof(ImageXView) , Result.ErrorInternalFailure);
      }

      GC.KeepAlive(this);
    }

    /// <summary>
    /// Gets whether the operating system supports touch.
    /// </summary>
    [Browsable(false)]
    [DesignerSerializationVisibility(DesignerSerializationVisibility.Hidden)]
    [Description("This property returns whether the operating system supports touch.")]
    public bool DoesOperatingSystemSupport
    {
      get
      {
        bool returnValue = false;
        if (IsAttached)
        {
          WorkerImports.PS_GetTouchCapableOS(_viewPointer, out returnValue);
        }

        GC.KeepAlive(this);

        return returnValue;
      }
    }

    /// <summary>
    /// Gets whether the computer system has a touch device.
    /// </summary>
    [DesignerSerializationVisibility(DesignerSerializationVisibility.Hidden)]
    [Browsable(false)]
    [Description("This property returns whether the computer system has a touch device.")]
    public bool IsDeviceAvailable
    {
      get
      {
        bool returnValue = false;

        if (IsAttached)
        {
          WorkerImports.PS_GetTouchDeviceAvailable(_viewPointer, out returnValue);
        }

        GC.KeepAlive(this);

        return returnValue;
      }
    }

    /// <summary>
    /// Gets or sets the mode to the Touch interface.
    /// </summary>
    [DesignerSerializationVisibility(DesignerSerializationVisibility.Hidden)]
    [Browsable(false)]
    [DefaultValue(TouchMode.GesturesEnabled)]
    [Description("This property returns and sets the mode to the Touch interface.")]    
    public TouchMode Mode
    {
      get
      {
        if (IsAttached)
        {
          _touchMode = WorkerImports.PS_GetTouchMode(_viewPointer);
        }

        GC.KeepAlive(this);

        return _touchMode;
      }
      set
      {
        if (((int)value < 0) || ((int)value > 3))
        {
          throw new ArgumentOutOfRangeException("Mode", "Value must be a valid TouchMode enumeration value.");
        }

        if (IsAttached)
        {
          WorkerImports.PS_SetTouchMode(_viewPointer, value);

          CheckError();

        }
        _touchMode = value;

        GC.KeepAlive(this);
      }
    }

    /// <summary>
    /// Gets or sets whether the built-in touch panning operation is performed on the current image.
    /// </summary>
    [DesignerSerializationVisibility(DesignerSerializationVisibility.Hidden)]
    [Browsable(false)]
    [DefaultValue(DefaultImagePanEnabled)]
    [Description("This property sets and returns whether the built-in touch panning operation is performed on the current image.")]
    public bool ImagePanningEnabled
    {
      get
      {
        if (IsAttached)
        {
          _imagePanEnabled = WorkerImports.PS_GetTouchOperationEnabled(_viewPointer, TouchOperation.Pan);
        }

        GC.KeepAlive(this);

        return _imagePanEnabled;
      }
      set
      {
        if (IsAttached)
        {
          WorkerImports.PS_SetTouchOperationEnabled(_viewPointer, TouchOperation.Pan, value);

          CheckError();
        }
        _imagePanEnabled = value;

        GC.KeepAlive(this);
      }
    }

    /// <summary>
    /// Gets or sets whether the built-in touch zooming operation is performed on the current image.
    /// </summary>
    [DesignerSerializationVisibility(DesignerSerializationVisibility.Hidden)]
    [Browsable(false)]
    [DefaultValue(DefaultImageZoomEnabled)]
    [Description("This property sets and returns whether the built-in touch zooming operation is performed on the current image.")]
    public bool ImageZoomingEnabled
    {
      get
      {
        if (IsAttached)
        {
          _imageZoomEnabled = WorkerImports.PS_GetTouchOperationEnabled(_viewPointer, TouchOperation.Zoom);
        }

        GC.KeepAlive(this);

        return _imageZoomEnabled;
      }
      set
      {
        if (IsAttached)
        {
          WorkerImports.PS_SetTouchOperationEnabled(_viewPointer, TouchOperation.Zoom, value);

          CheckError();
        }
        _imageZoomEnabled = value;

        GC.KeepAlive(this);
      }
    }

    /// <summary>
    /// Gets or sets whether the built-in touch rotation operation is performed on the current image.
    /// </summary>
    [DesignerSerializationVisibility(DesignerSerializationVisibility.Hidden)]
    [Browsable(false)]
    [DefaultValue(DefaultImageRotateEnabled)]
    [Description("This property sets and returns the built-in touch rotate operation is performed on the current image.")]
    public bool ImageRotationEnabled
    {
      get
      {
        if (IsAttached)
        {
          _imageRotateEnabled = WorkerImports.PS_GetTouchOperationEnabled(_viewPointer, TouchOperation.Rotate);
        }

        GC.KeepAlive(this);

        return _imageRotateEnabled;
      }
      set
      {
        if (IsAttached)
        {
          WorkerImports.PS_SetTouchOperationEnabled(_viewPointer, TouchOperation.Rotate, value);

          CheckError();
        }
        _imageRotateEnabled = value;

        GC.KeepAlive(this);
      }
    }

    /// <summary>
    /// Gets or sets whether the built-in touch operation to display the context menu is enabled for the current image.
    /// </summary>
    [DesignerSerializationVisibility(DesignerSerializationVisibility.Hidden)]
    [Browsable(false)]
    [DefaultValue(DefaultImageContextMenuEnabled)]
    [Description("Gets and sets whether the built-in touch operation to display the context menu is enabled for the current image.")]
    public bool ImageContextMenuEnabled
    {
      get
      {
        if (IsAttached)
        {
          _imageContextMenuEnabled = WorkerImports.PS_GetTouchOperationEnabled(_viewPointer, TouchOperation.ContextMenu);
        }

        GC.KeepAlive(this);

        return _imageContextMenuEnabled;
      }
      set
      {
        if (IsAttached)
        {
          WorkerImports.PS_SetTouchOperationEnabled(_viewPointer, TouchOperation.ContextMenu, value);

          CheckError();

        }
        _imageContextMenuEnabled = value;

        GC.KeepAlive(this);
      }
    }

    /// <summary>
    /// Gets or sets whether the panning requires two fingers.
    /// </summary>
    [DesignerSerializationVisibility(DesignerSerializationVisibility.Hidden)]
    [Browsable(false)]
    [DefaultValue(DefaultRequireTwoFingerPan)]
    [Description("Gets and sets whether the panning requires two fingers.")]
    public bool RequireTwoFingerPanning
    {
      get
      {
        if (IsAttached)
        {
          _requireTwoFingerPan = WorkerImports.PS_GetTouchRequireTwoFingerPanEnabled(_viewPointer);
        }

        GC.KeepAlive(this);

        return _requireTwoFingerPan;
      }
      set
      {
        if (IsAttached)
        {
          WorkerImports.PS_SetTouchRequireTwoFingerPanEnabled(_viewPointer, value);

          CheckError();
        }
        _requireTwoFingerPan = value;

        GC.KeepAlive(this);
      }
    }

    /// <summary>
    /// Gets or sets the mode for Touch to fire gesture occurring events.
    /// </summary>
    [DesignerSerializationVisibility(DesignerSerializationVisibility.Hidden)]
    [Browsable(false)]
    [DefaultValue(DefaultGestureOccurringEventsFiringMode)]
    [Description("Gets and sets the mode for Touch to fire gesture occurring events.")]
    public FireGestureOccurringEvent GestureOccurringEventsFiringMode
    {
      get
      {
        if (IsAttached)
        {
          bool filterEvents = WorkerImports.PS_GetTouchFilterEvents(_viewPointer);

          if (filterEvents)
          {
            _gestureOccurringEventsFiringMode = FireGestureOccurringEvent.OnlyWhenThereIsFingerMovement;
          }
          else
          {
            _gestureOccurringEventsFiringMode = FireGestureOccurringEvent.ContinuouslyThroughoutTheLifetimeOfTheGesture;
          }
        }

        GC.KeepAlive(this);

        return _gestureOccurringEventsFiringMode;
      }
      set
      {
        if (((int)value < 0) || ((int)value > 1))
        {
          throw new ArgumentOutOfRangeException("GestureOccurringEventsFiringMode", "Value must be a valid FireGestureOccurringEvent enumeration value.");
        }

        if (IsAttached)
        {
          bool filterEvents = true;

          if (value == FireGestureOccurringEvent.ContinuouslyThroughoutTheLifetimeOfTheGesture)
          {
            filterEvents = false;
          }

          WorkerImports.PS_SetTouchFilterEvents(_viewPointer, filterEvents);

          CheckError();
        }
        _gestureOccurringEventsFiringMode = value;

        GC.KeepAlive(this);
      }
    }

    /// <summary>
    /// Gets or sets the minimum angle that will trigger a rotation if no image rotation has occurred when a rotation gesture has ended.
    /// </summary>
    [DesignerSerializationVisibility(DesignerSerializationVisibility.Hidden)]
    [Browsable(false)]
    [DefaultValue(DefaultMinimumRotationAngle)]
    [Description("Gets and sets the minimum angle that will trigger a rotation if no image rotation has occurred when a rotation gesture has ended.")]
    public double ImageRotationMinimumAngle
    {
      get
      {
        if (IsAttached)
        {
          _minimumRotationAngle = WorkerImports.PS_GetTouchMinimumRotationAngle(_viewPointer);
        }

        GC.KeepAlive(this);

        return _minimumRotationAngle;
      }
      set
      {
        if((value < 0.0) || (value > 90.0))
        {
          throw new ArgumentOutOfRangeException("ImageRotationMinimumAngle", "Value must be between 0.0 and 90.0, inclusive");
        }
        if (IsAttached)
        {
          WorkerImports.PS_SetTouchMinimumRotationAngle(_viewPointer, value);

          CheckError();
        }
        _minimumRotationAngle = value;

        GC.KeepAlive(this);
      }
    }

    /// <summary>
    /// Gets or sets the angle that will trigger a rotation of the current image during a rotation gesture.
    /// </summary>
    [DesignerSerializationVisibility(DesignerSerializationVisibility.Hidden)]
    [Browsable(false)]
    [DefaultValue(DefaultTriggerRotationAngle)]
    [Description("Gets and sets the angle that will trigger a rotation of the current image during a rotation gesture.")]
    public double ImageRotationTriggerAngle
    {
      get
      {
        if (IsAttached)
        {
          _triggerRotationAngle = WorkerImports.PS_GetTouchTriggerRotationAngle(_viewPointer);
        }

        GC.KeepAlive(this);

        return _triggerRotationAngle;
      }
      set
      {
        if ((value < 0.0) || (value > 90.0))
        {
          throw new ArgumentOutOfRangeException("ImageRotationTriggerAngle", "Value must be between 0.0 and 90.0, inclusive");
        }
        if (IsAttached)
        {
          WorkerImports.PS_SetTouchTriggerRotationAngle(_viewPointer, value);

          CheckError();
        }
        _triggerRotationAngle = value;

        GC.KeepAlive(this);
      }
    }

  }
}
