using System;
using System.Windows.Forms;


namespace Drarivan.NotateXpressSdk
{
	/// <summary>
	/// Summary description for ClickEventArgs.
	/// </summary>
	public class ClickEventArgs : EventArgs
	{
		private Layer lclLayer;
		private Element lclElement;

		/// <summary>
		/// Gets and sets the Layer reference
		/// </summary>
		public Layer Layer
		{
			get { return lclLayer; }
			set { lclLayer = value; }
		}

		/// <summary>
		///  Gets and sets the Element reference
		/// </summary>
		public Element Element
		{
			get { return lclElement; }
			set { lclElement = value; }
		}
	}

	/// <summary>
	/// Summary description for DoubleClickEventArgs.
	/// </summary>
	public class DoubleClickEventArgs : EventArgs
	{
		private Layer lclLayer;
		private Element lclElement;

		/// <summary>
		/// Gets and sets the Layer reference
		/// </summary>
		public Layer Layer
		{
			get { return lclLayer; }
			set { lclLayer = value; }
		}

		/// <summary>
		///  Gets and sets the Element reference
		/// </summary>
		public Element Element
		{
			get { return lclElement; }
			set { lclElement = value; }
		}
	}

	/// <summary>
	/// Summary description for MouseDownEventArgs.
	/// </summary>
	public class MouseDownEventArgs : EventArgs
	{
		private System.Windows.Forms.MouseButtons lclMouseButtons;
		private int lclShift;
		private int lclX;
		private int lclY;
		private Layer lclLayer;
		private Element lclElement;

		/// <summary>
		/// Gets and sets the Layer reference
		/// </summary>
		public Layer Layer
		{
			get { return lclLayer; }
			set { lclLayer = value; }
		}

		/// <summary>
		///  Gets and sets the Element reference
		/// </summary>
		public Element Element
		{
			get { return lclElement; }
			set { lclElement = value; }
		}
		/// <summary>
		/// The current state of the mouse buttons
		/// </summary>
		public System.Windows.Forms.MouseButtons MouseButtons
		{
			get { return lclMouseButtons; }
			set { lclMouseButtons = value; }
		}

		/// <summary>
		/// The current state of the SHIFT, CTRL, and ALT keys (which combination of SHIFT was pressed).
		/// </summary>
		public int Shift
		{
			get	{ return lclShift; }
			set	{ lclShift = value; }
		}

		/// <summary>
		/// The x-coordinate of the mouse
		/// </summary>
		public int X
		{
			get	{ return lclX; }
			set	{ lclX = value; }
		}

		/// <summary>
		/// The y-coordinate of the mouse
		/// </summary>
		public int Y
		{
			get	{ return lclY; }
			set	{ lclY = value; }
		}
	}

	/// <summary>
	/// Summary description for MouseMoveEventArgs.
	/// </summary>
	public class MouseMoveEventArgs : EventArgs
	{
		///<summary>Current state of shift,alt, and crtl keys.</summary>
		private int lclShift;
		///<summary>x position of the mouse pointer.</summary>
		private int lclX;
		///<summary>y position of the mouse pointer.</summary>
		private int lclY;
		///<summary>Which mousebutton is clicked.</summary>
		private System.Windows.Forms.MouseButtons lclMouseButtons;
		///<summary>Layer that the object is on.</summary>
		private Layer lclLayer;
		///<summary>Element that is involved with the event.</summary>
		private Element lclElement;

		/// <summary>
		/// Gets and sets the Layer reference
		/// </summary>
		public Layer Layer
		{
			get { return lclLayer; }
			set { lclLayer = value; }
		}

		/// <summary>
		///  Gets and sets the Element reference
		/// </summary>
		public Element Element
		{
			get { return lclElement; }
			set { lclElement = value; }
		}
		/// <summary>
		/// The current state of the mouse buttons
		/// </summary>
		public System.Windows.Forms.MouseButtons MouseButtons
		{
			get { return lclMouseButtons; }
			set { lclMouseButtons = value; }
		}

		/// <summary>
		/// The current state of the SHIFT, CTRL, and ALT keys (which combination of SHIFT was pressed).
		/// </summary>
		public int Shift
		{
			get	{ return lclShift; }
			set	{ lclShift = value; }
		}

		/// <summary>
		/// The x-coordinate of the mouse
		/// </summary>
		public int X
		{
			get	{ return lclX; }
			set	{ lclX = value; }
		}

		/// <summary>
		/// The y-coordinate of the mouse
		/// </summary>
		public int Y
		{
			get	{ return lclY; }
			set	{ lclY = value; }
		}
	}

	/// <summary>
	/// Summary description for MouseUpEventArgs.
	/// </summary>
	public class MouseUpEventArgs : EventArgs
	{
		///<summary>Current state of shift,alt, and crtl keys.</summary>
		private int lclShift;
		///<summary>x position of the mouse pointer.</summary>
		private int lclX;
		///<summary>y position of the mouse pointer.</summary>
		private int lclY;
		///<summary>Which mousebutton is clicked.</summary>
		private System.Windows.Forms.MouseButtons lclMouseButtons;
		///<summary>Layer that the object is on.</summary>
		private Layer lclLayer;
		///<summary>Element that is involved with the event.</summary>
		private Element lclElement;

		/// <summary>
		/// Gets and sets the Layer reference
		/// </summary>
		public Layer Layer
		{
			get { return lclLayer; }
			set { lclLayer = value; }
		}

		/// <summary>
		///  Gets and sets the Element reference
		/// </summary>
		public Element Element
		{
			get { return lclElement; }
			set { lclElement = value; }
		}

		/// <summary>
		/// The current state of the mouse buttons
		/// </summary>
		public System.Windows.Forms.MouseButtons MouseButtons
		{
			get { return lclMouseButtons; }
			set { lclMouseButtons = value; }
		}

		/// <summary>
		/// The current state of the SHIFT, CTRL, and ALT keys (which combination of SHIFT was pressed).
		/// </summary>
		public int Shift
		{
			get	{ return lclShift; }
			set	{ lclShift = value; }
		}

		/// <summary>
		/// The x-coordinate of the mouse
		/// </summary>
		public int X
		{
			get	{ return lclX; }
			set	{ lclX = value; }
		}

		/// <summary>
		/// The y-coordinate of the mouse
		/// </summary>
		public int Y
		{
			get	{ return lclY; }
			set	{ lclY = value; }
		}
	}


	/// <summary>
	/// Summary description for GetLayerPasswordEventArgs.
	/// </summary>
	public class GetLayerPasswordEventArgs : EventArgs
	{
		private string lclLayerName;
		private string lclPassword;

		/// <summary>
		/// The name of the Layer that needs a password
		/// </summary>
		public string LayerName
		{
			get { return lclLayerName; }
			set { lclLayerName = value; }
		}

		/// <summary>
		///  The password of the Layer
		/// </summary>
		public string LayerPassword
		{
			get { return lclPassword;  }
			set {  lclPassword = value;  }
		}
	}


	/// <summary>
	/// Notify user of a redraw request
	/// </summary>
	public class UserDrawEventArgs : EventArgs
	{

		//handle to the device context for the drawing to occur on
		private int lclHdc;
		//position to draw
		private int lclX;
		private int lclY;
		//size to draw
		private int lclWidth;
		private int lclHeight;
		//Layer that needs drawing
		private Layer lclLayer;
		//Element that needs drawing
		private Element lclElement;
		//Whatever the user put in as UserLong
		private int lclUserLong = 0;

		/// <summary>
		/// Gets the Windows handle to the device context 
		/// </summary>
		public int HandleDeviceContext
		{
			get { return lclHdc;  }
			set	{  lclHdc = value;  }
		}

		/// <summary>
		/// Gets the x-location
		/// </summary>
		public int X
		{
			get { return lclX;  }
			set {  lclX = value;  }
		}

		/// <summary>
		/// Gets the y-location
		/// </summary>
		public int Y
		{
			get {  return lclY;  }
			set {	lclY = value;	}
		}

		/// <summary>
		/// Gets the width of the object that needs drawing
		/// </summary>
		public int Width		
		{
			get {  return lclWidth;  }
			set {  lclWidth = value;  }
		}

		/// <summary>
		/// Gets the height of the object that needs drawing
		/// </summary>
		public int Height		
		{
			get {  return lclHeight;  }
			set {  lclHeight = value;  }
		}

		/// <summary>
		///  Gets the Layer object that is being drawn
		/// </summary>
		public Layer Layer
		{
			get { return lclLayer; }
			set { lclLayer = value; }
		}

		/// <summary>
		///  Gets the Element object that is being drawn
		/// </summary>
		public Element Element
		{
			get { return lclElement; }
			set { lclElement = value; }
		}

		/// <summary>
		/// Gets the long that the user can access
		/// </summary>
		public int UserLong
		{
			get { return lclUserLong; }
			set { lclUserLong = value; }
		}

	}

	/// <summary>
	/// Notify the user that the current Layer has changed
	/// </summary>
	public class CurrentLayerChangeEventArgs : EventArgs
	{
		private Layer lclLayer;

		/// <summary>
		/// Gets the reference to the Layer whose on top
		/// </summary>
		public Layer Layer
		{
			get { return lclLayer; }
			set { lclLayer = value; }
		}

	}

	/// <summary>
	/// Notify the user that a Layer item has changed
	/// </summary>
	public class ItemChangedEventArgs : EventArgs
	{
		private NotateTrait lclAttribute;
		private Layer lclLayer;
		private Element lclElement;

		/// <summary>
		/// Gets the Layer of the changed item
		/// </summary>
		public Layer Layer
		{
			get { return lclLayer; }
			set { lclLayer = value; }
		}

		/// <summary>
		///  Gets the Element that has changed
		/// </summary>
		public Element Element
		{
			get { return lclElement; }
			set { lclElement = value; }
		}

		/// <summary>
		///  Gets the value of the particular attribute
		/// </summary>
		public NotateTrait Attribute
		{
			get { return lclAttribute; }
			set { lclAttribute = value; }
		}
	}


	/// <summary>
	/// Notify the user of the newly created group
	/// </summary>
	public class UserGroupCreatedEventArgs : EventArgs
	{
		private Layer lclLayer;
		private Group lclGroup;

		/// <summary>
		/// Gets the reference of the Layer of the new group
		/// </summary>
		public Layer Layer
		{
			get { return lclLayer; }
			set { lclLayer = value; }
		}

		/// <summary>
		///  Gets the reference to the new Group shadow object
		/// </summary>
		public Group Group
		{
			get { return lclGroup; }
			set { lclGroup = value; }
		}
	}

	/// <summary>
	/// Notify the user that a group is being destroyed
	/// </summary>
	public class UserGroupDestroyedEventArgs : EventArgs
	{
		private Layer lclLayer;
		private Group lclGroup;

		/// <summary>
		/// Gets the reference of the Layer of the group being destroyed
		/// </summary>
		public Layer Layer
		{
			get { return lclLayer; }
			set { lclLayer = value; }
		}

		/// <summary>
		/// Gets the reference of the group being destroyed
		/// </summary>
		public Group Group
		{
			get { return lclGroup; }
			set { lclGroup = value; }
		}
	}

	/// <summary>
	/// Provide the user with menu events
	/// </summary>
	public class MenuEventArgs : EventArgs
	{
		private MenuType lclMenu;
		private AnnotationTool lclTool;
		private int lclTopMenuId;
		private int lclSubMenuId;
		private int lclUser1;
		private int lclUser2;
		private Layer lclLayer;
		private Element lclElement;

		/// <summary>
		/// Gets the type of menu we are dealing with
		/// </summary>
		public MenuType Menu
		{
			get { return lclMenu; }
			set { lclMenu = value; }
		}

		/// <summary>
		///  Gets the type of tool we are dealing with
		/// </summary>
		public AnnotationTool Tool
		{
			get { return lclTool; }
			set { lclTool = value; }
		}

		/// <summary>
		/// Gets the TopMenu id to dealing with
		/// </summary>
		public int TopMenuId
		{
			get { return lclTopMenuId; }
			set { lclTopMenuId = value; }
		}

		/// <summary>
		/// Gets the SubMenu id we are dealing with
		/// </summary>
		public int SubMenuId
		{
			get { return lclSubMenuId; }
			set { lclSubMenuId = value; }
		}

		/// <summary>
		/// Gets the first user long we are dealing with
		/// </summary>
		public int User1
		{
			get { return lclUser1; }
			set { lclUser1 = value; }
		}

		/// <summary>
		/// Gets the second user long we are dealing with
		/// </summary>
		public int User2
		{
			get { return lclUser2; }
			set { lclUser2 = value; }
		}

		/// <summary>
		///  Gets the Layer associated with the menu operation
		/// </summary>
		public Layer Layer
		{
			get { return lclLayer; }
			set { lclLayer = value; }
		}

		/// <summary>
		///  Gets the Element associated with the Menu operation
		/// </summary>
		public Element Element
		{
			get { return lclElement; }
			set { lclElement = value; }
		}
	}

	/// <summary>
	/// Notify the user that a button has been pressed on the builtin toolbar
	/// </summary>
	public class ToolbarEventArgs : EventArgs
	{
		private AnnotationTool lclTool;
		private Layer lclLayer;
		/// <summary>
		/// Gets the type of tool we are dealing with
		/// </summary>
		public AnnotationTool Tool
		{
			get { return lclTool; }
			set { lclTool = value; }
		}

		/// <summary>
		///  Gets the Layer that is associated with the click
		/// </summary>
		public Layer Layer
		{
			get { return lclLayer; }
			set { lclLayer = value; }
		}

	}


	/// <summary>
	/// Notify the user that the Layer has been restored from memory
	/// </summary>
	public class LayerRestoredEventArgs : EventArgs
	{
		private Layer lclLayer;

		/// <summary>
		/// Gets the Layer that was restored
		/// </summary>
		public Layer Layer
		{
			get { return lclLayer; }
			set { lclLayer = value; }
		}
	}

	/// <summary>
	/// Notify the user that an Annotation has been added
	/// </summary>
	public class AnnotationAddedEventArgs : EventArgs
	{
		private Element lclElement;
		private Layer lclLayer;
		
		/// <summary>
		///  Gets the Layer associated with the click
		/// </summary>
		public Layer Layer
		{
			get { return lclLayer; }
			set { lclLayer = value; }
		}

		/// <summary>
		///  Gets the Element associated with the Event 
		/// </summary>
		public Element Element
		{
			get { return lclElement; }
			set { lclElement = value; }
		}
	}

	/// <summary>
	/// Notify the user that an annotation has been deleted
	/// </summary>
	public class AnnotationDeletedEventArgs : EventArgs
	{
		private Element lclElement;
		private Layer lclLayer;

		/// <summary>
		///  Gets the Layer associated with the click
		/// </summary>
		public Layer Layer
		{
			get { return lclLayer; }
			set { lclLayer = value; }
		}

		/// <summary>
		///  Gets the Element associated with the Event  
		/// </summary>
		public Element Element
		{
			get { return lclElement; }
			set { lclElement = value; }
		}
	}

	/// <summary>
	/// Notify the user that an annotation has been moved
	/// </summary>
	public class AnnotationMovedEventArgs : EventArgs
	{
		private Element lclElement;
		private Layer lclLayer;

		/// <summary>
		///  Gets the Layer associated with the click
		/// </summary>
		public Layer Layer
		{
			get { return lclLayer; }
			set { lclLayer = value; }
		}

		/// <summary>
		///  Gets the Element associated with the Event   
		/// </summary>
		public Element Element
		{
			get { return lclElement; }
			set { lclElement = value; }
		}
	}

	/// <summary>
	/// Notify the user that an annotation has been selected
	/// </summary>
	public class AnnotationSelectedEventArgs : EventArgs
	{
		private Element lclElement;
		private Layer lclLayer;

		/// <summary>
		///  Gets the Layer associated with the click
		/// </summary>
		public Layer Layer
		{
			get { return lclLayer; }
			set { lclLayer = value; }
		}

		/// <summary>
		///  Gets the Element associated with the Event   
		/// </summary>
		public Element Element
		{
			get { return lclElement; }
			set { lclElement = value; }
		}
	}

	/// <summary>
	/// Notify the user that a TextEdit box is about to be shown
	/// </summary>
	public class TextEditStartEventArgs : EventArgs
	{
		private Element lclElement;
		private Layer lclLayer;

		/// <summary>
		///  Gets the Layer associated with the event
		/// </summary>
		public Layer Layer
		{
			get { return lclLayer; }
			set { lclLayer = value; }
		}

		/// <summary>
		///  Gets the Element associated with the Event    
		/// </summary>
		public Element Element
		{
			get { return lclElement; }
			set { lclElement = value; }
		}
	}

	/// <summary>
	/// Notify the user that a TextEdit Box has stopped editing
	/// </summary>
	public class TextEditEndEventArgs : EventArgs
	{
		private Element lclElement;
		private Layer lclLayer;

		/// <summary>
		///  Gets the Layer associated with the click
		/// </summary>
		public Layer Layer
		{
			get { return lclLayer; }
			set { lclLayer = value; }
		}

		/// <summary>
		///  Gets the Element associated with the Event   
		/// </summary>
		public Element Element
		{
			get { return lclElement; }
			set { lclElement = value; }
		}		
	}

	/// <summary>
	/// Notify the user that a group has been selected
	/// </summary>
	public class GroupSelectedEventArgs : EventArgs
	{
		private Group lclGroup;

		/// <summary>
		///  Gets the reference to the Group
		/// </summary>
		public Group Group
		{
			get { return lclGroup; }
			set { lclGroup = value; }
		}
	}

	/// <summary>
	/// Notify the user of the possibility of a popup menu
	/// </summary>
	public class ContextMenuEventArgs : EventArgs
	{
		private Element lclElement;
		private Layer lclLayer;

		/// <summary>
		///  Gets the Layer associated with the click
		/// </summary>
		public Layer Layer
		{
			get { return lclLayer; }
			set { lclLayer = value; }
		}

		/// <summary>
		///  Gets the Element associated with the Event   
		/// </summary>
		public Element Element
		{
			get { return lclElement; }
			set { lclElement = value; }
		}
	}

	/// <summary>
	/// Notify the user that data has been dropped on the control
	/// </summary>
	public class DroppedEventArgs : EventArgs
	{
		private string lclDroppedData;

		/// <summary>
		/// Gets the data that was dropped (either a filename or the contents of a message)
		/// </summary>
		public string DroppedData
		{
			get { return lclDroppedData; }
			set { lclDroppedData = value; }
		}
	}

	/// <summary>
	/// Provides raw input from a linear transform mapping.
	/// </summary>
	public class MappingInputEventArgs : EventArgs
	{
		///<summary>X coordinate on control.</summary>
		private double lclX;
		///<summary>Y coordinate on control.</summary>
		private double lclY;
		///<summary>New X coordinate on image (usually 0 for this event)</summary>
		private int lclNewX;
		///<summary>New Y coordinate on image.</summary>
		private int lclNewY;

		/// <summary>
		///  Gets the X coordinate
		/// </summary>
		public double X
		{
			get { return lclX;  }
			set {  lclX = value;  }
		}

		/// <summary>
		/// Gets the Y coordinate.
		/// </summary>
		public double Y
		{
			get {  return lclY;  }
			set {	lclY = value;	}
		}

		/// <summary>
		/// Gets the new X coordinate.
		/// </summary>
		public int NewX
		{
			get {  return lclNewX;  }
			set {  lclNewX = value;  }
		}

		/// <summary>
		/// Gets the new Y coordinate.
		/// </summary>
		public int NewY		
		{
			get {  return lclNewY;  }
			set {  lclNewY = value;  }
		}
	}

	/// <summary>
	/// Provides raw output from a linear transform mapping.
	/// </summary>
	/// <remarks>
	/// <p>Setting <code>NewX</code> and <code>NewY</code> is optional. The position specified
	/// in <code>X</code> and <code>Y</code> will be used if the new values are not specified.</p>
	/// <note type="caution">Changing the input values from what is returned from the event
	/// will cause weird mapping behavior.</note>
	/// </remarks>
	public class MappingOutputEventArgs : EventArgs
	{
		///<summary>X coordinate on control.</summary>
		private int lclX;
		///<summary>Y coordinate on control.</summary>
		private int lclY;
		///<summary>New X coordinate on image (usually 0 for this event)</summary>
		private double lclNewX;
		///<summary>New Y coordinate on image.</summary>
		private double lclNewY;

		/// <summary>
		///  Gets the X coordinate
		/// </summary>
		public int X
		{
			get { return lclX;  }
			set {  lclX = value;  }
		}

		/// <summary>
		/// Gets the Y coordinate.
		/// </summary>
		public int Y
		{
			get {  return lclY;  }
			set {	lclY = value;	}
		}

		/// <summary>
		/// Gets the new X coordinate.
		/// </summary>
		public double NewX
		{
			get {  return lclNewX;  }
			set {  lclNewX = value;  }
		}

		/// <summary>
		/// Gets the new Y coordinate.
		/// </summary>
		public double NewY		
		{
			get {  return lclNewY;  }
			set {  lclNewY = value;  }
		}
	}

	/// <summary>
	/// Notify the user that we are about create the toolbar
	/// </summary>
	public class ToolbarOpenEventArgs : EventArgs
	{
		private IntPtr lclHandle;

		/// <summary>
		/// Gets the Windows handle to internal parent created window
		/// </summary>
		public IntPtr Handle
		{
			get { return lclHandle; }
			set { lclHandle = value; }
		}
	}

	/// <summary>
	/// Notify the user that the annotations have been changed
	/// </summary>
	public class AnnotationsChangedEventArgs : EventArgs
	{
	}
}
