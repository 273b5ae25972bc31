/*
 * Forwards the attributes shared by every annotation tool's toolbar defaults to a native engine
 * through WorkerImports, with no local caching, so each get or set is a fresh native call. Two
 * fields choose the route. NotateId must be non-zero (Connected), otherwise each accessor reports
 * Error_InvalidEngine and a getter returns a fallback value. LayerId, when non-zero (LayerBased),
 * sends the call to the per-layer tool attribute functions; when zero, it goes to the engine-wide
 * tool default functions. BaseToolType maps the runtime subclass to a tool id, so one set of
 * accessors serves every derived defaults class. Callers must therefore call SetNotateID, and
 * optionally SetLayerID, before reading or writing properties.
 */
namespace Drarivan.NotateXpressSdk
{
	using System;

	/// <summary>
	/// The BaseToolbarDefaults class is the base class from which
	/// it's child classes (ie RectangleToolbarDefaults) inherit.
	/// These are the attributes that are common across all toolbar
	/// objects.
	/// </summary>
	public class BaseToolbarDefaults
	{
		/// <summary>
		/// Zero means no layer, and the engine-wide tool defaults are used; any other value selects
		/// that layer's tool attributes.
		/// </summary>
		internal int LayerId;
		/// <summary>
		/// Handle of the engine every accessor talks to; Zero marks the object as not connected.
		/// </summary>
		internal IntPtr NotateId = System.IntPtr.Zero;


		/// <summary>
		/// The BaseToolbarDefaults class is the base class from which
		/// it's child classes (ie RectangleToolbarDefaults) inherit.
		/// These are the attributes that are common across all toolbar
		/// objects.
		/// </summary>
		public BaseToolbarDefaults()
		{
		}

		/// <summary>
		/// Stores the handle without checking it; any non-zero value makes Connected true, even if
		/// the engine behind it is gone.
		/// </summary>
		internal void SetNotateID(IntPtr NXID)
		{
			// Only the field is changed here; no native call is made until a property is used.
			NotateId=NXID;
		}

		/// <summary>
		/// Resetting to Zero makes every later property access report Error_InvalidEngine instead
		/// of calling the engine.
		/// </summary>
		internal void ClearNotateID()
		{
			NotateId=System.IntPtr.Zero;
		}

		/// <summary>
		/// Passing 0 has the same effect as ClearLayerID, because LayerBased only tests against
		/// zero.
		/// </summary>
		internal void SetLayerID(int LID)
		{
			// Only the id is stored here; it is not checked against the engine's layers.
			LayerId=LID;
		}

		/// <summary>
		/// Sends later calls back to the engine-wide default functions.
		/// </summary>
		internal void ClearLayerID()
		{
			LayerId=0;
		}
		
		/// <summary>
		/// Any non-zero id counts, negative values included.
		/// </summary>
		internal bool LayerBased
		{
			get{return LayerId!=0;}
		}
		
		/// <summary>
		/// Gate checked first by every public accessor before any native call.
		/// </summary>
		internal bool Connected
		{
			get{return NotateId!=System.IntPtr.Zero;}
		}
		
		/// <summary>
		/// Tests the runtime type with "is", so an instance of a class derived from one of the
		/// listed classes takes that class's branch, and the first match in this order wins.
		/// </summary>
		private int BaseToolType()
		{
			int btid;
			
			// Example: a RectangleToolbarDefaults instance matches here and yields the Rectangle
			// tool id, which then goes to every worker call the property makes.
			if(this is RectangleToolbarDefaults)
			{
				btid = (int)NotateXpressToolId.Rectangle;
			}
			else if (this is FreehandToolbarDefaults)
			{
				btid = (int)NotateXpressToolId.FreeHand;
			}
			else if(this is LineToolbarDefaults)
			{
				btid = (int)NotateXpressToolId.Line;
			}
			else if (this is PolyLineToolbarDefaults)
			{
				btid = (int)NotateXpressToolId.Polyline;
			}
			else if (this is PolygonToolbarDefaults)
			{
				btid = (int)NotateXpressToolId.Polygon;
			}
			else if (this is EllipseToolbarDefaults)
			{
				btid = (int)NotateXpressToolId.Ellipse;
			}
			else if (this is StampToolbarDefaults)
			{
				btid = (int)NotateXpressToolId.Stamp;
			}
			else if (this is TextToolbarDefaults)
			{
				btid = (int)NotateXpressToolId.Text;
			}
			else if (this is ImageToolbarDefaults)
			{
				btid = (int)NotateXpressToolId.Image;
			}
			else if (this is ButtonToolbarDefaults)
			{
				btid = (int)NotateXpressToolId.Button;
			}
			else if (this is RulerToolbarDefaults)
			{
				btid = (int)NotateXpressToolId.Ruler;
			}
			else if (this is ProtractorToolbarDefaults)
			{
				btid = (int)NotateXpressToolId.Protractor;
			}
			else if (this is BlockHighlightToolbarDefaults)
			{
				btid = (int)NotateXpressToolId.BlockHighlight;
			}
			else if (this is NoteToolbarDefaults)
			{
				btid = (int)NotateXpressToolId.Note;
			}
			else
			{
				// Any type not listed above, including a plain BaseToolbarDefaults, gets the
				// Button tool id.
				btid = (int)NotateXpressToolId.Button;
			}
			// Recomputed on every property call; the result is not cached.
			return btid;
		}

		/// <summary>
		/// The specific type is considered UserLong.
		/// Satisfies MyBaseExclPropertiesTypedAttrsWithLayers->UserLong->Get.
		/// </summary>
		public int UserLong
		{
			// Reads into a 64-bit local and narrows it to int on return.
			get
			{
				// Starts at 0, so 0 is what a caller sees if the worker leaves the value
				// unwritten.
				long lclUserLong=0;
				if(Connected)
				{
					int Result;
					// Only the layer path passes LayerId; the default path addresses the tool
					// across the whole engine.
					if(LayerBased)
					{
						Result = (WorkerImports.WrkrGetToolAttributeLong(NotateId,LayerId,BaseToolType(),(int)NotateXpressAttribId.UserLong,out lclUserLong));
					} 
					else 
					{
						Result = (WorkerImports.WrkrGetToolDefaultAttribute(NotateId,BaseToolType(),(int)NotateXpressAttribId.UserLong,out lclUserLong));
					}
					// A failed result goes to the error handler, but if the handler returns
					// normally, execution still reaches the return below with whatever value the
					// worker left.
					if(Result!=(int)NotateXpressResult.Success)
					{
						ErrorHandler.HandleNotateError(Result);
					}
					// In an unchecked context the cast keeps only the low 32 bits, so a stored
					// 0x100000005 comes back as 5.
					return (int)lclUserLong;
				}
				else
				{
					// Not connected: the worker is never called, the error is reported, and 0 is
					// returned.
					ErrorHandler.HandleNotateError((int)NotateXpressResult.Error_InvalidEngine);
					return 0;
				}
			}
			// Widens the int to ulong before sending it. In an unchecked context a negative value
			// is sign-extended, so -1 is sent as 0xFFFFFFFFFFFFFFFF.
			set
			{
				/// <summary>
				///Satisfies MyBaseExclPropertiesTypedAttrsWithLayers->UserLong->Set.
				/// </summary>
				if(Connected)
				{
					int Result;
					if(LayerBased)
					{
						// The layer-specific and engine-wide setters take the same tool and
						// attribute ids and differ only in the layer argument.
						Result = (WorkerImports.WrkrSetToolAttributeLong(NotateId,LayerId,BaseToolType(),(int)NotateXpressAttribId.UserLong,(ulong)value));
					}
					else 
					{
						Result = (WorkerImports.WrkrSetToolDefaultAttribute(NotateId,BaseToolType(),(int)NotateXpressAttribId.UserLong,(ulong)value));
					}
					if(Result!=(int)NotateXpressResult.Success)
					{
						ErrorHandler.HandleNotateError(Result);
					}
				}
				else
				{
					// Without a connection the value is dropped. Nothing is stored locally for a
					// later connection.
					ErrorHandler.HandleNotateError((int)NotateXpressResult.Error_InvalidEngine);
				}
			}
		}
		/// <summary>
		/// The specific type is considered UserString.
		/// Satisfies MyBaseExclPropertiesTypedAttrsWithLayers->UserString->Get.
		/// </summary>
		public string UserString
		{
			get
			{
				// Passed by ref starting empty, so an empty string comes back if the worker does
				// not write to it.
				string lclUserString="";
				if(Connected)
				{
					int Result;
					if(LayerBased)
					{
						// String attributes use the String variants of the worker functions; the
						// tool and attribute ids follow the same pattern as UserLong.
						Result = (WorkerImports.WrkrGetToolAttributeString(NotateId,LayerId,BaseToolType(),(int)NotateXpressAttribId.UserString,ref lclUserString));
					}
					else 
					{
						Result = (WorkerImports.WrkrGetToolDefaultAttributeString(NotateId,BaseToolType(),(int)NotateXpressAttribId.UserString,ref lclUserString));
					}
					if(Result!=(int)NotateXpressResult.Success)
					{
						ErrorHandler.HandleNotateError(Result);
					}
					return lclUserString;
				}
				else
				{
					ErrorHandler.HandleNotateError((int)NotateXpressResult.Error_InvalidEngine);
					// Not connected: an empty string is returned after the error is reported.
					return "";
				}
			}
			set
			{
				/// <summary>
				///Satisfies MyBaseExclPropertiesTypedAttrsWithLayers->UserString->Set.
				/// </summary>
				if(Connected)
				{
					int Result;
					if(LayerBased)
					{
						// The string is passed straight to the worker, which receives the same
						// tool id that BaseToolType gives the getter.
						Result = (WorkerImports.WrkrSetToolAttributeString(NotateId,LayerId,BaseToolType(),(int)NotateXpressAttribId.UserString,value));
					}
					else 
					{
						Result = (WorkerImports.WrkrSetToolDefaultAttributeString(NotateId,BaseToolType(),(int)NotateXpressAttribId.UserString,value));
					}
					if(Result!=(int)NotateXpressResult.Success)
					{
						ErrorHandler.HandleNotateError(Result);
					}
				}
				else
				{
					ErrorHandler.HandleNotateError((int)NotateXpressResult.Error_InvalidEngine);
				}
			}
		}
		/// <summary>
		/// The specific type is considered Locked.
		/// Satisfies MyBaseExclPropertiesTypedAttrsWithLayers->Locked->Get.
		/// </summary>
		public bool Locked
		{
			get
			{
				// Bool attributes use the Bool worker variants; the false initializer is also the
				// disconnected fallback.
				bool lclLocked=false;
				if(Connected)
				{
					int Result;
					if(LayerBased)
					{
						// Layer path: reads the Locked flag for this tool within the chosen layer.
						Result = (WorkerImports.WrkrGetToolAttributeBool(NotateId,LayerId,BaseToolType(),(int)NotateXpressAttribId.Locked,out lclLocked));
					} 
					else 
					{
						Result = (WorkerImports.WrkrGetToolDefaultAttributeBool(NotateId,BaseToolType(),(int)NotateXpressAttribId.Locked,out lclLocked));
					}
					if(Result!=(int)NotateXpressResult.Success)
					{
						ErrorHandler.HandleNotateError(Result);
					}
					return lclLocked;
				}
				else
				{
					ErrorHandler.HandleNotateError((int)NotateXpressResult.Error_InvalidEngine);
					// Returns false whenever the engine handle is unset.
					return false;
				}
			}
			set
			{
				/// <summary>
				///Satisfies MyBaseExclPropertiesTypedAttrsWithLayers->Locked->Set.
				/// </summary>
				if(Connected)
				{
					int Result;
					if(LayerBased)
					{
						// Writes only through the worker; the value is not kept on this object.
						Result = (WorkerImports.WrkrSetToolAttributeBool(NotateId,LayerId,BaseToolType(),(int)NotateXpressAttribId.Locked,value));
					} 
					else 
					{
						Result = (WorkerImports.WrkrSetToolDefaultAttributeBool(NotateId,BaseToolType(),(int)NotateXpressAttribId.Locked,value));
					}
					if(Result!=(int)NotateXpressResult.Success)
					{
						ErrorHandler.HandleNotateError(Result);
					}
				}
				else
				{
					ErrorHandler.HandleNotateError((int)NotateXpressResult.Error_InvalidEngine);
				}
			}
		}
		/// <summary>
		/// The specific type is considered Visible.
		/// Satisfies MyBaseExclPropertiesTypedAttrsWithLayers->Visible->Get.
		/// </summary>
		public bool Visible
		{
			get
			{
				// The true initializer only matters on the connected path. The disconnected branch
				// below returns false explicitly.
				bool lclVisible=true;
				if(Connected)
				{
					int Result;
					if(LayerBased)
					{
						Result = (WorkerImports.WrkrGetToolAttributeBool(NotateId,LayerId,BaseToolType(),(int)NotateXpressAttribId.Visible,out lclVisible));
					} 
					else 
					{
						Result = (WorkerImports.WrkrGetToolDefaultAttributeBool(NotateId,BaseToolType(),(int)NotateXpressAttribId.Visible,out lclVisible));
					}
					if(Result!=(int)NotateXpressResult.Success)
					{
						ErrorHandler.HandleNotateError(Result);
					}
					return lclVisible;
				}
				else
				{
					ErrorHandler.HandleNotateError((int)NotateXpressResult.Error_InvalidEngine);
					// Disconnected fallback is false, unlike the true initializer above.
					return false;
				}
			}
			set
			{
				/// <summary>
				///Satisfies MyBaseExclPropertiesTypedAttrsWithLayers->Visible->Set.
				/// </summary>
				if(Connected)
				{
					int Result;
					if(LayerBased)
					{
						// Same layer/default split as the getter, writing the Visible attribute.
						Result = (WorkerImports.WrkrSetToolAttributeBool(NotateId,LayerId,BaseToolType(),(int)NotateXpressAttribId.Visible,value));
					} 
					else 
					{
						Result = (WorkerImports.WrkrSetToolDefaultAttributeBool(NotateId,BaseToolType(),(int)NotateXpressAttribId.Visible,value));
					}

					if(Result!=(int)NotateXpressResult.Success)
					{
						ErrorHandler.HandleNotateError(Result);
					}
				}
				else
				{
					ErrorHandler.HandleNotateError((int)NotateXpressResult.Error_InvalidEngine);
				}
			}
		}
		/// <summary>
		/// The specific type is considered ShowHandles.
		/// Satisfies MyBaseExclPropertiesTypedAttrsWithLayers->ShowHandles->Get.
		/// </summary>
		public bool ShowHandles
		{
			get
			{
				// As with Visible, true is the initial value, but false is returned when not
				// connected.
				bool lclShowHandles=true;
				if(Connected)
				{
					int Result;
					if(LayerBased)
					{
						Result = (WorkerImports.WrkrGetToolAttributeBool(NotateId,LayerId,BaseToolType(),(int)NotateXpressAttribId.ShowHandles,out lclShowHandles));
					} 
					else 
					{
						Result = (WorkerImports.WrkrGetToolDefaultAttributeBool(NotateId,BaseToolType(),(int)NotateXpressAttribId.ShowHandles,out lclShowHandles));
					}
					if(Result!=(int)NotateXpressResult.Success)
					{
						ErrorHandler.HandleNotateError(Result);
					}
					return lclShowHandles;
				}
				else
				{
					ErrorHandler.HandleNotateError((int)NotateXpressResult.Error_InvalidEngine);
					// Disconnected fallback is false.
					return false;
				}
			}
			set
			{
				/// <summary>
				///Satisfies MyBaseExclPropertiesTypedAttrsWithLayers->ShowHandles->Set.
				/// </summary>
				if(Connected)
				{
					int Result;
					if(LayerBased)
					{
						// Writes the ShowHandles flag for this tool's layer.
						Result = (WorkerImports.WrkrSetToolAttributeBool(NotateId,LayerId,BaseToolType(),(int)NotateXpressAttribId.ShowHandles,value));
					} 
					else 
					{
						Result = (WorkerImports.WrkrSetToolDefaultAttributeBool(NotateId,BaseToolType(),(int)NotateXpressAttribId.ShowHandles,value));
					}

					if(Result!=(int)NotateXpressResult.Success)
					{
						ErrorHandler.HandleNotateError(Result);
					}
				}
				else
				{
					ErrorHandler.HandleNotateError((int)NotateXpressResult.Error_InvalidEngine);
				}
			}
		}
		/// <summary>
		/// The specific type is considered Moveable.
		/// Satisfies MyBaseExclPropertiesTypedAttrsWithLayers->Moveable->Get.
		/// </summary>
		public bool Moveable
		{
			get
			{
				// Initial value true applies only when connected; false is returned otherwise.
				bool lclMoveable=true;
				if(Connected)
				{
					int Result;
					if(LayerBased)
					{
						Result = (WorkerImports.WrkrGetToolAttributeBool(NotateId,LayerId,BaseToolType(),(int)NotateXpressAttribId.Moveable,out lclMoveable));
					} 
					else 
					{
						Result = (WorkerImports.WrkrGetToolDefaultAttributeBool(NotateId,BaseToolType(),(int)NotateXpressAttribId.Moveable,out lclMoveable));
					}
					if(Result!=(int)NotateXpressResult.Success)
					{
						ErrorHandler.HandleNotateError(Result);
					}
					return lclMoveable;
				}
				else
				{
					ErrorHandler.HandleNotateError((int)NotateXpressResult.Error_InvalidEngine);
					// Disconnected fallback is false.
					return false;
				}
			}
			set
			{
				/// <summary>
				///Satisfies MyBaseExclPropertiesTypedAttrsWithLayers->Moveable->Set.
				/// </summary>
				if(Connected)
				{
					int Result;
					if(LayerBased)
					{
						// Writes the Moveable flag through the layer-specific worker function.
						Result = (WorkerImports.WrkrSetToolAttributeBool(NotateId,LayerId,BaseToolType(),(int)NotateXpressAttribId.Moveable,value));
					} 
					else 
					{
						Result = (WorkerImports.WrkrSetToolDefaultAttributeBool(NotateId,BaseToolType(),(int)NotateXpressAttribId.Moveable,value));
					}

					if(Result!=(int)NotateXpressResult.Success)
					{
						ErrorHandler.HandleNotateError(Result);
					}
				}
				else
				{
					ErrorHandler.HandleNotateError((int)NotateXpressResult.Error_InvalidEngine);
				}
			}
		}
		/// <summary>
		/// The specific type is considered Selected.
		/// Satisfies MyBaseExclPropertiesTypedAttrsWithLayers->Selected->Get.
		/// </summary>
		public bool Selected
		{
			get
			{
				// The initial false matches the disconnected fallback.
				bool lclSelected=false;
				if(Connected)
				{
					int Result;
					if(LayerBased)
					{
						Result = (WorkerImports.WrkrGetToolAttributeBool(NotateId,LayerId,BaseToolType(),(int)NotateXpressAttribId.Selected,out lclSelected));
					} 
					else 
					{
						Result = (WorkerImports.WrkrGetToolDefaultAttributeBool(NotateId,BaseToolType(),(int)NotateXpressAttribId.Selected,out lclSelected));
					}
					if(Result!=(int)NotateXpressResult.Success)
					{
						ErrorHandler.HandleNotateError(Result);
					}
					return lclSelected;
				}
				else
				{
					ErrorHandler.HandleNotateError((int)NotateXpressResult.Error_InvalidEngine);
					return false;
				}
			}
			set
			{
				/// <summary>
				///Satisfies MyBaseExclPropertiesTypedAttrsWithLayers->Selected->Set.
				/// </summary>
				if(Connected)
				{
					int Result;
					if(LayerBased)
					{
						// Writes the Selected flag for this tool within the layer.
						Result = (WorkerImports.WrkrSetToolAttributeBool(NotateId,LayerId,BaseToolType(),(int)NotateXpressAttribId.Selected,value));
					} 
					else 
					{
						Result = (WorkerImports.WrkrSetToolDefaultAttributeBool(NotateId,BaseToolType(),(int)NotateXpressAttribId.Selected,value));
					}

					if(Result!=(int)NotateXpressResult.Success)
					{
						ErrorHandler.HandleNotateError(Result);
					}
				}
				else
				{
					ErrorHandler.HandleNotateError((int)NotateXpressResult.Error_InvalidEngine);
				}
			}
		}
		/// <summary>
		/// The specific type is considered Sizeable.
		/// Satisfies MyBaseExclPropertiesTypedAttrsWithLayers->Sizeable->Get.
		/// </summary>
		public virtual bool Sizeable
		{
			// Virtual, so a derived defaults class can replace this. The base version reads the
			// engine's Resizeable attribute id.
			get
			{
				// True is the initial value, yet false is returned when not connected.
				bool lclSizeable=true;
				if(Connected)
				{
					int Result;
					if(LayerBased)
					{
						// The property is called Sizeable, but the attribute id passed is
						// Resizeable, both here and in the setter.
						Result = (WorkerImports.WrkrGetToolAttributeBool(NotateId,LayerId,BaseToolType(),(int)NotateXpressAttribId.Resizeable,out lclSizeable));
					} 
					else 
					{
						Result = (WorkerImports.WrkrGetToolDefaultAttributeBool(NotateId,BaseToolType(),(int)NotateXpressAttribId.Resizeable,out lclSizeable));
					}
					if(Result!=(int)NotateXpressResult.Success)
					{
						ErrorHandler.HandleNotateError(Result);
					}
					return lclSizeable;
				}
				else
				{
					ErrorHandler.HandleNotateError((int)NotateXpressResult.Error_InvalidEngine);
					return false;
				}
			}
			set
			{
				/// <summary>
				///Satisfies MyBaseExclPropertiesTypedAttrsWithLayers->Sizeable->Set.
				/// </summary>
				if(Connected)
				{
					int Result;
					if(LayerBased)
					{
						// Writes Resizeable, the same id the getter reads, so a set followed by a
						// get on the same route reads back through one attribute.
						Result = (WorkerImports.WrkrSetToolAttributeBool(NotateId,LayerId,BaseToolType(),(int)NotateXpressAttribId.Resizeable,value));
					} 
					else 
					{
						Result = (WorkerImports.WrkrSetToolDefaultAttributeBool(NotateId,BaseToolType(),(int)NotateXpressAttribId.Resizeable,value));
					}

					if(Result!=(int)NotateXpressResult.Success)
					{
						ErrorHandler.HandleNotateError(Result);
					}
				}
				else
				{
					ErrorHandler.HandleNotateError((int)NotateXpressResult.Error_InvalidEngine);
				}
			}
		}
		/// <summary>
		/// The specific type is considered Fixed.
		/// Satisfies MyBaseExclPropertiesTypedAttrsWithLayers->Fixed->Get.
		/// </summary>
		public bool Fixed
		{
			get
			{
				// False is both the initializer and the disconnected fallback.
				bool lclFixed=false;
				if(Connected)
				{
					int Result;
					if(LayerBased)
					{
						// Reads the Fixed flag for this tool within the layer.
						Result = (WorkerImports.WrkrGetToolAttributeBool(NotateId,LayerId,BaseToolType(),(int)NotateXpressAttribId.Fixed,out lclFixed));
					} 
					else 
					{
						Result = (WorkerImports.WrkrGetToolDefaultAttributeBool(NotateId,BaseToolType(),(int)NotateXpressAttribId.Fixed,out lclFixed));
					}
					if(Result!=(int)NotateXpressResult.Success)
					{
						ErrorHandler.HandleNotateError(Result);
					}
					return lclFixed;
				}
				else
				{
					ErrorHandler.HandleNotateError((int)NotateXpressResult.Error_InvalidEngine);
					return false;
				}
			}
			set
			{
				/// <summary>
				///Satisfies MyBaseExclPropertiesTypedAttrsWithLayers->Fixed->Set.
				/// </summary>
				if(Connected)
				{
					int Result;
					if(LayerBased)
					{
						// Writes the Fixed flag through the layer-specific worker function.
						Result = (WorkerImports.WrkrSetToolAttributeBool(NotateId,LayerId,BaseToolType(),(int)NotateXpressAttribId.Fixed,value));
					} 
					else 
					{
						Result = (WorkerImports.WrkrSetToolDefaultAttributeBool(NotateId,BaseToolType(),(int)NotateXpressAttribId.Fixed,value));
					}

					if(Result!=(int)NotateXpressResult.Success)
					{
						ErrorHandler.HandleNotateError(Result);
					}
				}
				else
				{
					ErrorHandler.HandleNotateError((int)NotateXpressResult.Error_InvalidEngine);
				}
			}
		}
		/// <summary>
		/// The specific type is considered ToolTipText.
		/// Satisfies MyBaseExclPropertiesTypedAttrsWithLayers->ToolTipText->Get.
		/// </summary>
		public string ToolTipText
		{
			get
			{
				// Passed by ref starting empty, as with UserString.
				string lclToolTipText="";
				if(Connected)
				{
					int Result;
					if(LayerBased)
					{
						// Uses the String worker variants with the ToolTipText attribute id.
						Result = (WorkerImports.WrkrGetToolAttributeString(NotateId,LayerId,BaseToolType(),(int)NotateXpressAttribId.ToolTipText,ref lclToolTipText));
					} 
					else 
					{
						Result = (WorkerImports.WrkrGetToolDefaultAttributeString(NotateId,BaseToolType(),(int)NotateXpressAttribId.ToolTipText,ref lclToolTipText));
					}
					if(Result!=(int)NotateXpressResult.Success)
					{
						ErrorHandler.HandleNotateError(Result);
					}
					return lclToolTipText;
				}
				else
				{
					ErrorHandler.HandleNotateError((int)NotateXpressResult.Error_InvalidEngine);
					// Not connected: an empty string is returned after reporting
					// Error_InvalidEngine.
					return "";
				}
			}
			set
			{
				/// <summary>
				///Satisfies MyBaseExclPropertiesTypedAttrsWithLayers->ToolTipText->Set.
				/// </summary>
				if(Connected)
				{
					int Result;
					if(LayerBased)
					{
						// Unlike Element, nothing is cached here, so the text exists only in the
						// engine.
						Result = (WorkerImports.WrkrSetToolAttributeString(NotateId,LayerId,BaseToolType(),(int)NotateXpressAttribId.ToolTipText,value));
					} 
					else 
					{
						Result = (WorkerImports.WrkrSetToolDefaultAttributeString(NotateId,BaseToolType(),(int)NotateXpressAttribId.ToolTipText,value));
					}
					if(Result!=(int)NotateXpressResult.Success)
					{
						ErrorHandler.HandleNotateError(Result);
					}
				}
				else
				{
					// With no handle, the tooltip text is discarded after the error is reported.
					ErrorHandler.HandleNotateError((int)NotateXpressResult.Error_InvalidEngine);
				}
			}
		}
	}
}
