using System;
using System.Drawing;

namespace Drarivan.NotateXpressSdk
{
  /// <summary>
  /// This class is used to create Rectangle elements.  This derived class will passdown/manage
  /// its specific properties to the lower-level NotateXpress SDKs DLLs 
  /// for drawing and serialization.
  /// 
  /// To use this class define an instance of this class, set the properties boundaries and 
  /// properties you wish, then pass the whole element to the AddElement method on either Notate 
  /// or NotatePrg.
  /// 
  /// For each element type supported in NotateXpress, a derived class like this one
  /// should be created that understands/manages specific element properties and passes those messages
  /// down to the lower-level DLLs..
  /// </summary>
  public class RectangleTool : Element
  {
    private const int NX_ATTR_PENCOLOR_LONG = 1;
    private const int NX_ATTR_FILLCOLOR_LONG = 4;
    private const int NX_ATTR_PENWIDTH_LONG = 5;
    private const int NX_ATTR_HFILL_BOOL = 9;
    private const int NX_ATTR_BACKSTYLE_LONG = 16;
    private const int NX_ATTR_USERDRAW_BOOL = 36;
    private const int NX_ATTR_HATCHSTYLE_LONG = 38;
    private const int NX_ATTR_HATCHCOLOR_LONG = 39;

    private Color lclPenColor;
    private Color lclFillColor;
    
    private bool lclHighlightFill = false;
    private BackStyle lclBackStyle = BackStyle.Opaque;

    private Color lclHatchColor;
    
    private HatchStyle lclHatchStyle = HatchStyle.None;
    
    private bool lclUserDraw = false;
    private long lclPenWidth = 1;
  
    /// <summary>
    /// This constructor simply sets the defaults for the NotateXpress RectangleTool.
    /// </summary>
    public RectangleTool() : base()
    {
      lclPenColor = Color.Blue; 
      lclFillColor = Color.Green;
      lclHatchColor = Color.Black;
    }
    /// <summary>
    /// This method maintains the contract with NotatePrg and NotateXpress objects.  It 
    /// serializes the specific rectangle properties to the lower-level NotateXpress SDKs dlls.  
    /// Only NotateXpress should call this method.  This method should also be overridden in all derived
    /// classes and this contract should be maintained.
    /// </summary>
    /// <param name="internalNotateId">this is the handle to the currently initialized 
    /// NotateXpress SDK object, either Notate or NotatePrg
    /// </param>
    protected internal override void SetSpecificElement(IntPtr internalNotateId)
    {
      int retVal = WorkerImports.WrkrPrgSetElementAttributeLong(internalNotateId, ElementId, NX_ATTR_PENWIDTH_LONG, (ulong)lclPenWidth);
      if (retVal != 0)
      {
        ErrorHandler.HandleNotateError(retVal);
      }
      
      retVal = WorkerImports.WrkrPrgSetElementAttributeLong(internalNotateId, ElementId, NX_ATTR_PENCOLOR_LONG, (ulong)ColorTranslator.ToWin32(lclPenColor));
      if (retVal != 0)
      {
        ErrorHandler.HandleNotateError(retVal);
      }
      
      retVal = WorkerImports.WrkrPrgSetElementAttributeLong(internalNotateId, ElementId, NX_ATTR_FILLCOLOR_LONG, (ulong) ColorTranslator.ToWin32(lclFillColor));
      if (retVal != 0)
      {
        ErrorHandler.HandleNotateError(retVal);
      }
      
      retVal = WorkerImports.WrkrPrgSetElementAttributeLong(internalNotateId, ElementId, NX_ATTR_HATCHCOLOR_LONG, (ulong) ColorTranslator.ToWin32(lclHatchColor));
      if (retVal != 0)
      {
        ErrorHandler.HandleNotateError(retVal);
      }
      
      retVal = WorkerImports.WrkrPrgSetElementAttributeBool(internalNotateId, ElementId, NX_ATTR_HFILL_BOOL, lclHighlightFill);
      if (retVal != 0)
      {
        ErrorHandler.HandleNotateError(retVal);
      }
      
      retVal = WorkerImports.WrkrPrgSetElementAttributeBool(internalNotateId, ElementId, NX_ATTR_USERDRAW_BOOL, lclUserDraw);
      if (retVal != 0)
      {
        ErrorHandler.HandleNotateError(retVal);
      }
      
      retVal = WorkerImports.WrkrPrgSetElementAttributeLong(internalNotateId, ElementId, NX_ATTR_BACKSTYLE_LONG, (ulong)lclBackStyle);
      if (retVal != 0)
      {
        ErrorHandler.HandleNotateError(retVal);
      }
      
      retVal = WorkerImports.WrkrPrgSetElementAttributeLong(internalNotateId, ElementId, NX_ATTR_HATCHSTYLE_LONG, (ulong)lclHatchStyle);
      if (retVal != 0)
      {
        ErrorHandler.HandleNotateError(retVal);
      }
    }

    /// <summary>
    /// Gets or sets the pen width of the rectangle element.
    /// </summary>
    public int PenWidth
    {
      get
      {
        //get the attribute from the worker and keep a local copy
        if(NotateId != IntPtr.Zero) {
          int retVal = WorkerImports.WrkrGetObjectAttributeLong(NotateId, LayerId, ElementId, NX_ATTR_PENWIDTH_LONG, out lclPenWidth);
          if (retVal != 0)
          {
            ErrorHandler.HandleNotateError(retVal);
          }
        }
        return (int)lclPenWidth;
      }
      set
      {
        //store the value locally and pass it to the worker
        lclPenWidth = value;
        if(NotateId != IntPtr.Zero)
        {
          int retVal = WorkerImports.WrkrSetObjectAttributeLong(NotateId, LayerId, ElementId, NX_ATTR_PENWIDTH_LONG, value);
          if (retVal != 0)
          {
            ErrorHandler.HandleNotateError(retVal);
          }
        }
      }
    }
    
    /// <summary>
    /// Gets or sets the pen color of the rectangle element.  
    /// Pass a Windows.Color structure to this setter,
    /// and set of the attribute property within the SDK is 
    /// handled, and properly packed for serialization.
    /// </summary>
    public Color PenColor
    {
      get
      {
        //get the attribute from the worker and keep a local copy
        long lPenColor;
        if(NotateId != IntPtr.Zero)
        {
          int retVal = WorkerImports.WrkrGetObjectAttributeLong(NotateId, LayerId, ElementId, NX_ATTR_PENCOLOR_LONG, out lPenColor);
          
          lclPenColor = ColorTranslator.FromOle((int)lPenColor);
          if (retVal != 0)
          {
            ErrorHandler.HandleNotateError(retVal);
          }
        }
        return lclPenColor;
      }
      set
      {
        //store the value locally and pass it to the worker
        lclPenColor = value;
        if(NotateId != IntPtr.Zero)
        {
          int retVal = WorkerImports.WrkrSetObjectAttributeLong(NotateId, LayerId, ElementId, NX_ATTR_PENCOLOR_LONG, ColorTranslator.ToWin32(lclPenColor));
          if (retVal != 0)
          {
            ErrorHandler.HandleNotateError(retVal);
          }
        }
      }
    }

    /// <summary>
    /// Gets or sets the fill color of the rectangle element.  
    /// Pass a Windows.Color structure to this setter,
    /// and set of the attribute property within the SDK is 
    /// handled, and properly packed for serialization.
    /// Use the BackColor property of the Windows.Form object to pass in this Windows.Color structure into this property.
    /// </summary>
    public Color FillColor
    {
      get
      {
        //get the attribute from the worker and keep a local copy
        long lFillColor;
        if(NotateId != IntPtr.Zero)
        {
          int retVal = WorkerImports.WrkrGetObjectAttributeLong(NotateId, LayerId, ElementId, NX_ATTR_FILLCOLOR_LONG, out lFillColor);
          lclFillColor = ColorTranslator.FromOle((int)lFillColor);
          if (retVal != 0)
          {
            ErrorHandler.HandleNotateError(retVal);
          }
        }
        return lclFillColor;
      }
      set
      {
        //store the value locally and pass it to the worker
        lclFillColor = value;
        if(NotateId != IntPtr.Zero)
        {
          int retVal = WorkerImports.WrkrSetObjectAttributeLong(NotateId, LayerId, ElementId, NX_ATTR_FILLCOLOR_LONG, ColorTranslator.ToWin32(lclFillColor));
          if (retVal != 0)
          {
            ErrorHandler.HandleNotateError(retVal);
          }
        }
      }
    }

    /// <summary>
    /// Use the setter property with a boolean value to denote whether or not this rectangle shape
    /// should highlight.
    /// </summary>
    public bool HighlightFill
    {
      get
      {
        //get the attribute from the worker and keep a local copy
        if(NotateId != IntPtr.Zero)
        {
          int retVal = WorkerImports.WrkrGetObjectAttributeBool(NotateId, LayerId, ElementId, NX_ATTR_HFILL_BOOL, out lclHighlightFill);
          if (retVal != 0)
          {
            ErrorHandler.HandleNotateError(retVal);
          }
        }
        return lclHighlightFill;
      }
      set
      {
        //store the value locally and pass it to the worker
        lclHighlightFill = value;
        if(NotateId != IntPtr.Zero)
        {
          int retVal = WorkerImports.WrkrSetObjectAttributeBool(NotateId, LayerId, ElementId, NX_ATTR_HFILL_BOOL, value);
          if (retVal != 0)
          {
            ErrorHandler.HandleNotateError(retVal);
          }
        }
      }
    }

    /// <summary>
    /// Gets or sets the background mode of the rectangle Element.
    /// Set the background mode property to the BackStyle types 
    /// that are enumerated for you. 
    /// </summary>
    public BackStyle BackStyle
    {
      get
      {
        //get the attribute from the worker and keep a local copy
        long lBackStyle = (int)lclBackStyle;
        if(NotateId != IntPtr.Zero) 
        {
          lBackStyle = (int)lclBackStyle;
          int retval = WorkerImports.WrkrGetObjectAttributeLong(NotateId, LayerId, ElementId, NX_ATTR_BACKSTYLE_LONG, out lBackStyle);
          if (retval != 0) 
          {
            ErrorHandler.HandleNotateError(retval);
          }
        }
        lclBackStyle = (BackStyle)lBackStyle;
        return lclBackStyle;
      }
      set
      {
        //store the value locally and pass it to the worker
        lclBackStyle = value;
        if (NotateId != IntPtr.Zero)
        {
          int retVal = WorkerImports.WrkrSetObjectAttributeLong(NotateId, LayerId, ElementId, NX_ATTR_BACKSTYLE_LONG, (int)value);
          if (retVal != 0) 
          {
            ErrorHandler.HandleNotateError(retVal);
          }
        }
      }
    }

    /// <summary>
    /// Gets or sets whether the rectangle element is drawn by the user.
    /// </summary>
    public bool UserDraw
    {
      get
      {
        //get the attribute from the worker and keep a local copy
        if(NotateId != IntPtr.Zero)
        {
          int retVal = WorkerImports.WrkrGetObjectAttributeBool(NotateId, LayerId, ElementId, NX_ATTR_USERDRAW_BOOL, out lclUserDraw);
          if (retVal != 0)
          {
            ErrorHandler.HandleNotateError(retVal);
          }
        }
        return lclUserDraw;
      }
      set
      {
        //store the value locally and pass it to the worker
        lclUserDraw = value;
        if(NotateId != IntPtr.Zero)
        {
          int retVal = WorkerImports.WrkrSetObjectAttributeBool(NotateId, LayerId, ElementId, NX_ATTR_USERDRAW_BOOL, value);
          if (retVal != 0)
          {
            ErrorHandler.HandleNotateError(retVal);
          }
        }
      }
    }

    /// <summary>
    /// Gets or sets the hatch style of the rectangle element.  
    /// Use this property's gets and sets to render varying hatch styles
    /// as determined by the HatchStyle types enumerated for you.
    /// </summary>
    public HatchStyle HatchStyle
    {
      get
      {
        //get the attribute from the worker and keep a local copy
        long lHatchStyle = (int)lclHatchStyle;
        if(NotateId != IntPtr.Zero)
        {
          lHatchStyle = (int)lclHatchStyle;
          int retVal = WorkerImports.WrkrGetObjectAttributeLong(NotateId, LayerId, ElementId, NX_ATTR_HATCHSTYLE_LONG, out lHatchStyle);
          if (retVal != 0) 
          {
            ErrorHandler.HandleNotateError(retVal);
          }
        }
        lclHatchStyle = (HatchStyle)lHatchStyle;
        return lclHatchStyle;
      }
      set
      {
        //store the value locally and pass it to the worker
        lclHatchStyle = value;
        if (NotateId != IntPtr.Zero)
        {
          int retVal = WorkerImports.WrkrSetObjectAttributeLong(NotateId, LayerId, ElementId, NX_ATTR_HATCHSTYLE_LONG, (int)value);
          if (retVal != 0) 
          {
            ErrorHandler.HandleNotateError(retVal);
          }
        }
      }
    }

    /// <summary>
    /// Gets or sets the hatch color of the rectangle element.  
    /// Pass a Windows.Color structure to this setter,
    /// and set of the attribute property within the SDK is 
    /// handled, and properly packed for serialization.
    /// Use the BackColor property of the Windows.Form object to pass in this Windows.Color structure into this property.
    /// </summary>
    public Color HatchColor
    {
      get
      {
        //get the attribute from the worker and keep a local copy
        long lHatchColor;
        if(NotateId != IntPtr.Zero){
          int retVal = WorkerImports.WrkrGetObjectAttributeLong(NotateId, LayerId, ElementId, NX_ATTR_HATCHCOLOR_LONG, out lHatchColor);
          lclHatchColor = ColorTranslator.FromOle((int)lHatchColor);
          if (retVal != 0)
          {
            ErrorHandler.HandleNotateError(retVal);
          }
        }
        return lclHatchColor;
      }
      set
      {
        //store the value locally and pass it to the worker
        lclHatchColor = value;
        if(NotateId != IntPtr.Zero)
        {
          int retVal = WorkerImports.WrkrSetObjectAttributeLong(NotateId, LayerId, ElementId, NX_ATTR_HATCHCOLOR_LONG, ColorTranslator.ToWin32(lclHatchColor) );
          if (retVal != 0)
          {
            ErrorHandler.HandleNotateError(retVal);
          }
        }
      }
    }
  }
}
