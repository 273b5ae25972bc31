// Stand-in for the native annotation worker of the annotation SDK (the unmanaged library
// behind WorkerImports, which can't be had). It is compiled into Drarivan.NotateXpressSdk and
// does the worker's bookkeeping in managed code: NotateXpress instances, their layers and
// current layer, elements in z-order with their attributes, bounding rectangles, points,
// fonts, DIB images and user data, groups, selection, a process-wide clipboard, context
// menus, toolbar state, default and per-tool attributes, image mapping dimensions, and the
// saving and loading of annotations in its own format. It calls back into the wrapper where
// the wrapper relies on it (layers collection, layer restored, current layer change, element
// created/deleted, group destroyed, annotations changed).
// Painting, the toolbar window, mouse interaction and burning (Brand) annotations into the
// image belong to the renderer and are not rebuilt. Nothing here loads or calls native code.
namespace Drarivan.NotateXpressSdk
{
    using System;
    using System.Collections.Generic;
    using System.Drawing;
    using System.Runtime.InteropServices;

    internal partial class WorkerImports
    {
        #region constants
        // error codes returned by the worker, the same numbers as NotateXpressResult
        public const int NXERR_NONE = (int)NotateXpressResult.Success;
        public const int NXERR_SDKNOTINIT = (int)NotateXpressResult.Error_ObjectNotConnected;
        public const int NXERR_INVALIDLAYER = (int)NotateXpressResult.Error_InvalidLayer;
        public const int NXERR_INVALIDITEM = (int)NotateXpressResult.Error_InvalidItem;
        public const int NXERR_ITEMNOTFOUND = (int)NotateXpressResult.Error_ItemNotFound;
        public const int NXERR_INVALIDGROUP = (int)NotateXpressResult.Error_InvalidGroup;
        public const int NXERR_DUPLICATEMENUID = (int)NotateXpressResult.Error_DuplicateMenuId;
        public const int NXERR_INVALIDANNOTATION = (int)NotateXpressResult.Error_InvalidAnnotation;
        public const int NXERR_FILEOPEN = (int)NotateXpressResult.Error_FileOpen;
        public const int NXERR_FILEWRITE = (int)NotateXpressResult.Error_FileWrite;
        public const int NXERR_CLIPBOARD = (int)NotateXpressResult.Error_Clipboard;
        public const int NXERR_NOSELECTION = (int)NotateXpressResult.Error_NoSelection;
        public const int NXERR_INVALIDFONT = (int)NotateXpressResult.Error_InvalidFont;
        public const int NXERR_INVALIDPOINT = (int)NotateXpressResult.Error_InvalidPoint;
        public const int NXERR_INVALIDPARAMETER = (int)NotateXpressResult.Error_InvalidParameter;
        public const int NXERR_NOTSUPPORTED = (int)NotateXpressResult.Error_NotSupported;

        // attribute ids (the numbers the tool classes pass)
        public const int NXA_PEN_COLOR = EleAttLong.PENCOLOR;
        public const int NXA_TEXT_COLOR = EleAttLong.TEXTCOLOR;
        public const int NXA_BACKCOLOR = EleAttLong.BACKCOLOR;
        public const int NXA_PEN_WIDTH = EleAttLong.PENWIDTH;
        public const int NXA_HIGHLIGHTBACK = EleAttBool.HIGHLIGHTBACKGROUND;
        public const int NXA_TEXT = EleAttString.DISPLAYTEXT;
        public const int NXA_POINTCOUNT = DefaultLayerAttribs.PointCount;
        public const int NXA_BACKSTYLE = EleAttLong.BACKSTYLE;
        public const int NXA_AUTOSIZE = EleAttLong.AUTOSIZE;
        public const int NXA_TEXT_LOCKED = EleAttBool.LOCKED;
        public const int NXA_HATCHSTYLE = EleAttLong.HATCHSTYLE;
        public const int NXA_HATCHCOLOR = EleAttLong.HATCHCOLOR;
        public const int NXA_TEXT_JUSTIFY = EleAttLong.TEXTJUSTIFY;
        public const int NXA_WANGTYPE = EleAttLong.WANGTYPE;
        public const int NXA_TMSNOTE = EleAttBool.TMSNOTE;
        public const int NXA_INTERACTMODE = (int)NotateTrait.InteractMode;
        public const int NXA_SETTYPE = 0x80;
        public const int NXA_TYPE = 0x81;

        // toolbar tool id of the text tool, interact mode "annotate"
        public const int TBAT_TEXT = (int)AnnotationTool.TextTool;
        public const int WIM_ANNOTATE = (int)AnnotationMode.Edit;

        // element types / tool ids
        private const int TypeText = (int)AnnotationType.Text, TypeStamp = (int)AnnotationType.Stamp, TypeImage = (int)AnnotationType.Image,
            TypeButton = (int)AnnotationType.Button, TypeRuler = (int)AnnotationType.Ruler, TypeNote = (int)AnnotationType.Note,
            TypeProtractor = (int)AnnotationType.Protractor;

        // notices sent through the runmode callback
        private const int RunCreated = (int)AnnotationType.Created, RunDeleted = (int)AnnotationType.Deleted;
        #endregion

        #region delegates (the wrapper's handlers)
        public delegate bool DesignRunProc(IntPtr pNotate);
        public delegate int LayersCollectionProc(int spareVal);
        public delegate void RunmodeEventProc(IntPtr instance, int type, int layer, int sequenceNumber, int parm1, int parm2, int parm3, int parm4);
        public delegate void GetLayerPasswordEventProc(IntPtr instance, string layerName, ref string password);
        public delegate void UserDrawEventProc(IntPtr instance, int hdc, int x, int y, int width, int height, int layerHandle, int sequenceNumber, int userLong);
        public delegate void StampingEventProc(IntPtr instance);
        public delegate void CurrentLayerChangeEventProc(IntPtr instance, int layerHandle);
        public delegate void ItemChangedEventProc(IntPtr instance, int layerHandle, int sequenceNumber, int attribute);
        public delegate void UserGroupCreatedEventProc(IntPtr instance, int layerHandle, int groupId);
        public delegate void UserGroupDestroyedEventProc(IntPtr instance, int layerHandle, int groupId);
        public delegate void MenuEventProc(IntPtr instance, int menu, int tool, int topMenuId, int subMenuId, int user1, int user2, int layerHandle, int sequenceNumber);
        public delegate void ToolbarEventProc(IntPtr instance, int tool, int layerHandle);
        public delegate void LayerRestoredEventProc(int instance, int layerHandle);
        public delegate void DroppedEventProc(IntPtr instance, string droppedData);
        public delegate void MappingInputEventProc(IntPtr instance, double x, double y, ref int newX, ref int newY);
        public delegate void MappingOutputEventProc(IntPtr instance, int x, int y, ref double newX, ref double newY);
        public delegate void ToolbarCloseEventProc(IntPtr instance);
        public delegate void ToolbarOpenEventProc(IntPtr instance, IntPtr handle);
        public delegate void AnnotationsChangedEventProc(IntPtr instance);
        #endregion

        #region the worker's state
        private sealed class UserData
        {
            internal SortedList<string, string> Items = new SortedList<string, string>(StringComparer.Ordinal);
            internal int Next;

            internal UserData Copy()
            {
                var c = new UserData();
                foreach (var kv in Items) c.Items.Add(kv.Key, kv.Value);
                return c;
            }
        }

        private sealed class ElemState
        {
            internal int Id;
            internal int Type;
            internal Dictionary<int, object> Attrs = new Dictionary<int, object>();
            internal Rectangle Rect;
            internal List<Point> Points = new List<Point>();
            internal Font Font;
            internal byte[] Dib;
            internal UserData Data = new UserData();
            internal DateTime Created = DateTime.Now;
            internal int GroupId;

            internal ElemState Copy(int newId)
            {
                var c = (ElemState)MemberwiseClone();
                c.Id = newId;
                c.GroupId = 0;
                c.Attrs = new Dictionary<int, object>(Attrs);
                c.Points = new List<Point>(Points);
                c.Font = Font == null ? null : (Font)Font.Clone();
                c.Dib = Dib == null ? null : (byte[])Dib.Clone();
                c.Data = Data.Copy();
                return c;
            }

            internal bool Selected
            {
                get { return Attrs.TryGetValue((int)NotateXpressAttribId.Selected, out var v) && ToLong(v) != 0; }
                set { Attrs[(int)NotateXpressAttribId.Selected] = value; }
            }
        }

        private sealed class GroupState
        {
            internal int Id;
            internal string Name = "";
            internal long UserLong;
            internal string UserString = "";
            internal bool Yoked, Selected;
            internal List<int> Members = new List<int>();
            internal UserData Data = new UserData();
            internal int Next;
        }

        private sealed class LayerState
        {
            internal int Id;
            internal Dictionary<int, object> Attrs = new Dictionary<int, object>();
            internal string Password = "";
            internal List<ElemState> Elements = new List<ElemState>();   // z-order: first is at the back
            internal List<GroupState> Groups = new List<GroupState>();
            internal UserData Data = new UserData();
            internal int NextItem, NextSelected, NextGroup;
            // toolbar of the layer and its per-tool attributes and fonts
            internal bool ToolbarVisible, ToolbarEnabled = true;
            internal int Tool;
            internal Dictionary<int, bool> ToolEnabled = new Dictionary<int, bool>();
            internal Dictionary<int, bool> ToolVisible = new Dictionary<int, bool>();
            internal Dictionary<long, object> ToolAttrs = new Dictionary<long, object>();
            internal Dictionary<int, Font> ToolFonts = new Dictionary<int, Font>();

            internal ElemState Find(int id) { return Elements.Find(e => e.Id == id); }
            internal GroupState FindGroup(int id) { return Groups.Find(g => g.Id == id); }
        }

        private sealed class MenuItemState
        {
            internal int Top, Sub, User1, User2;
            internal string Text;
            internal bool Checked, Enabled = true, Visible = true;
        }

        private sealed class MenuState
        {
            internal bool Enabled = true;
            internal List<MenuItemState> Items = new List<MenuItemState>();
            internal int Next;
        }

        private sealed class Instance
        {
            internal IntPtr Handle;
            internal int LastId;
            internal List<LayerState> Layers = new List<LayerState>();
            internal LayerState Current;
            internal int NextLayer;
            internal Dictionary<int, ElemState> Loose = new Dictionary<int, ElemState>();   // created, not yet in a layer
            internal Dictionary<int, long> Defaults = new Dictionary<int, long>();
            internal Dictionary<int, string> DefaultStrings = new Dictionary<int, string>();
            internal Dictionary<long, object> ToolDefaults = new Dictionary<long, object>();
            internal Dictionary<int, Font> DefaultFonts = new Dictionary<int, Font>();
            internal Dictionary<int, string> ToolTips = new Dictionary<int, string>();
            internal Dictionary<int, int> UseCursor = new Dictionary<int, int>();
            internal Dictionary<long, int> CustomCursor = new Dictionary<long, int>();
            internal Dictionary<long, MenuState> Menus = new Dictionary<long, MenuState>();
            internal UserData Data = new UserData();
            internal bool Debug, AllowPaint = true, Update = true, RefuseEvents, AllowUserGrouping = true;
            internal string DebugLogFile = "";
            internal int ErrorLevel, ClientWindow, MapWidth, MapHeight;
            internal int ToolbarHeight, ToolbarWidth;
            internal bool ToolbarActivated, LargeIcons, SmallIcons;
            internal int AnnotationType, SaveMapping;
            internal bool PreserveWangLayers, SaveUserData = true, LoadUserData = true;
            // callbacks into the wrapper
            internal LayersCollectionProc LayersCollection;
            internal RunmodeEventProc Runmode;
            internal CurrentLayerChangeEventProc CurrentLayerChange;
            internal UserGroupCreatedEventProc UserGroupCreated;
            internal UserGroupDestroyedEventProc UserGroupDestroyed;
            internal LayerRestoredEventProc LayerRestored;
            internal AnnotationsChangedEventProc AnnotationsChanged;
            internal GetLayerPasswordEventProc GetLayerPassword;

            internal int NewId() { return ++LastId; }
            internal LayerState Layer(int id) { return Layers.Find(l => l.Id == id); }

            internal ElemState Element(int layerId, int elementId)
            {
                var l = Layer(layerId);
                return l == null ? null : l.Find(elementId);
            }

            internal MenuState GetMenu(int menuType, int tool)
            {
                long key = ((long)menuType << 32) | (uint)tool;
                if (!Menus.TryGetValue(key, out var m)) Menus[key] = m = new MenuState();
                return m;
            }
        }

        private static readonly object Sync = new object();
        private static readonly Dictionary<IntPtr, Instance> Instances = new Dictionary<IntPtr, Instance>();
        private static int lastHandle;

        private static Instance Get(IntPtr notateId)
        {
            lock (Sync)
            {
                Instances.TryGetValue(notateId, out var inst);
                return inst;
            }
        }

        private static long ToLong(object v)
        {
            if (v is bool b) return b ? 1 : 0;
            if (v is long l) return l;
            if (v is string s && long.TryParse(s, out var p)) return p;
            return 0;
        }

        private static long ToolKey(int tool, int attribute)
        {
            return ((long)tool << 32) | (uint)attribute;
        }
        #endregion

        #region worker library, instances and callbacks
        // The real worker is a native library unpacked from the assembly's resources; the
        // stand-in is managed code, so there is nothing to load.
        public static void LoadWorkerDllFromResource()
        {
        }

        public static int WrkrCreateANotate(out IntPtr notateId)
        {
            lock (Sync)
            {
                notateId = new IntPtr(++lastHandle);
                Instances[notateId] = new Instance { Handle = notateId };
            }
            return NXERR_NONE;
        }

        public static int WrkrDestroyNotate(IntPtr notateId)
        {
            lock (Sync)
            {
                if (!Instances.Remove(notateId)) return NXERR_SDKNOTINIT;
            }
            return NXERR_NONE;
        }

        public static int SetDesignRun(IntPtr notateId, DesignRunProc proc, IntPtr spare)
        {
            return Get(notateId) == null ? NXERR_SDKNOTINIT : NXERR_NONE;
        }

        public static int WrkrSetupContextPtr(IntPtr notateId)
        {
            return Get(notateId) == null ? NXERR_SDKNOTINIT : NXERR_NONE;
        }

        public static int WrkrSetLayersCollectionProc(IntPtr notateId, LayersCollectionProc proc, int spare)
        {
            var n = Get(notateId);
            if (n == null) return NXERR_SDKNOTINIT;
            n.LayersCollection = proc;
            return NXERR_NONE;
        }

        public static int WrkrSetRunmodeEvent(IntPtr notateId, int eventType, RunmodeEventProc proc, int spare) { return SetEvent(notateId, n => n.Runmode = proc); }
        public static int WrkrSetCurrentLayerChangeEvent(IntPtr notateId, int eventType, CurrentLayerChangeEventProc proc, int spare) { return SetEvent(notateId, n => n.CurrentLayerChange = proc); }
        public static int WrkrSetUserGroupCreatedEvent(IntPtr notateId, int eventType, UserGroupCreatedEventProc proc, int spare) { return SetEvent(notateId, n => n.UserGroupCreated = proc); }
        public static int WrkrSetUserGroupDestroyedEvent(IntPtr notateId, int eventType, UserGroupDestroyedEventProc proc, int spare) { return SetEvent(notateId, n => n.UserGroupDestroyed = proc); }
        public static int WrkrSetLayerRestoredEvent(IntPtr notateId, int eventType, LayerRestoredEventProc proc, int spare) { return SetEvent(notateId, n => n.LayerRestored = proc); }
        public static int WrkrSetAnnotationsChangedEvent(IntPtr notateId, int eventType, AnnotationsChangedEventProc proc, int spare) { return SetEvent(notateId, n => n.AnnotationsChanged = proc); }
        public static int WrkrSetGetLayerPasswordEvent(IntPtr notateId, int eventType, GetLayerPasswordEventProc proc, int spare) { return SetEvent(notateId, n => n.GetLayerPassword = proc); }
        // the following come from painting, the toolbar window and the mouse (the renderer's)
        public static int WrkrSetUserDrawEvent(IntPtr notateId, int eventType, UserDrawEventProc proc, int spare) { return SetEvent(notateId, null); }
        public static int WrkrSetStampingEvent(IntPtr notateId, int eventType, StampingEventProc proc, int spare) { return SetEvent(notateId, null); }
        public static int WrkrSetItemChangedEvent(IntPtr notateId, int eventType, ItemChangedEventProc proc, int spare) { return SetEvent(notateId, null); }
        public static int WrkrSetMenuEvent(IntPtr notateId, int eventType, MenuEventProc proc, int spare) { return SetEvent(notateId, null); }
        public static int WrkrSetToolbarEvent(IntPtr notateId, int eventType, ToolbarEventProc proc, int spare) { return SetEvent(notateId, null); }
        public static int WrkrSetDroppedEvent(IntPtr notateId, int eventType, DroppedEventProc proc, int spare) { return SetEvent(notateId, null); }
        public static int WrkrSetMappingInputEvent(IntPtr notateId, int eventType, MappingInputEventProc proc, int spare) { return SetEvent(notateId, null); }
        public static int WrkrSetMappingOutputEvent(IntPtr notateId, int eventType, MappingOutputEventProc proc, int spare) { return SetEvent(notateId, null); }
        public static int WrkrSetToolbarCloseEvent(IntPtr notateId, int eventType, ToolbarCloseEventProc proc, int spare) { return SetEvent(notateId, null); }
        public static int WrkrSetToolbarOpenEvent(IntPtr notateId, int eventType, ToolbarOpenEventProc proc, int spare) { return SetEvent(notateId, null); }

        private static int SetEvent(IntPtr notateId, Action<Instance> set)
        {
            var n = Get(notateId);
            if (n == null) return NXERR_SDKNOTINIT;
            set?.Invoke(n);
            return NXERR_NONE;
        }

        private static void RaiseRunmode(Instance n, int type, int layerId, int elementId)
        {
            n.Runmode?.Invoke(n.Handle, type, layerId, elementId, 0, 0, 0, 0);
        }

        private static void RaiseAnnotationsChanged(Instance n)
        {
            if (!n.RefuseEvents) n.AnnotationsChanged?.Invoke(n.Handle);
        }

        private static void RaiseCurrentLayerChange(Instance n)
        {
            if (n.Current != null) n.CurrentLayerChange?.Invoke(n.Handle, n.Current.Id);
        }

        public static int WrkrSetIsRefuseEvents(IntPtr notateId, bool refuse)
        {
            return SetEvent(notateId, n => n.RefuseEvents = refuse);
        }

        public static int WrkrGetIsRefuseEvents(IntPtr notateId, out bool refuse)
        {
            var n = Get(notateId);
            refuse = n != null && n.RefuseEvents;
            return n == null ? NXERR_SDKNOTINIT : NXERR_NONE;
        }
        #endregion

        #region client window and settings
        public static int WrkrSetClientWindow(IntPtr notateId, int hwnd)
        {
            return SetEvent(notateId, n => n.ClientWindow = hwnd);
        }

        public static int WrkrSetClientWindowRuntime(IntPtr notateId, int hwnd)
        {
            return SetEvent(notateId, n => n.ClientWindow = hwnd);
        }

        public static int WrkrGetInstanceHandle(IntPtr notateId, out IntPtr handle, int spare)
        {
            var n = Get(notateId);
            handle = n == null ? IntPtr.Zero : n.Handle;
            return n == null ? NXERR_SDKNOTINIT : NXERR_NONE;
        }

        public static int WrkrSetDebug(IntPtr notateId, bool value) { return SetEvent(notateId, n => n.Debug = value); }
        public static int WrkrSetDebugLogFile(IntPtr notateId, string value) { return SetEvent(notateId, n => n.DebugLogFile = value ?? ""); }
        public static int WrkrSetErrorLevel(IntPtr notateId, int value) { return SetEvent(notateId, n => n.ErrorLevel = value); }
        public static int WrkrSetAllowPaint(IntPtr notateId, bool value) { return SetEvent(notateId, n => n.AllowPaint = value); }
        public static int WrkrSetUpdate(IntPtr notateId, bool value) { return SetEvent(notateId, n => n.Update = value); }
        public static int WrkrSetAllowUserGrouping(IntPtr notateId, bool value) { return SetEvent(notateId, n => n.AllowUserGrouping = value); }
        public static int WrkrSetTIFFAnnotationType(IntPtr notateId, int value) { return SetEvent(notateId, n => n.AnnotationType = value); }
        public static int WrkrSetPreserveWangLayers(IntPtr notateId, bool value) { return SetEvent(notateId, n => n.PreserveWangLayers = value); }
        public static int WrkrSetSaveMapping(IntPtr notateId, int value) { return SetEvent(notateId, n => n.SaveMapping = value); }
        public static int WrkrSetSaveUserData(IntPtr notateId, bool value) { return SetEvent(notateId, n => n.SaveUserData = value); }
        public static int WrkrSetLoadUserData(IntPtr notateId, bool value) { return SetEvent(notateId, n => n.LoadUserData = value); }

        public static int WrkrGetDebug(IntPtr notateId, out bool value) { var n = Get(notateId); value = n != null && n.Debug; return Status(n); }
        public static int WrkrGetDebugLogFile(IntPtr notateId, out string value) { var n = Get(notateId); value = n?.DebugLogFile ?? ""; return Status(n); }
        public static int WrkrGetErrorLevel(IntPtr notateId, out int value) { var n = Get(notateId); value = n?.ErrorLevel ?? 0; return Status(n); }
        public static int WrkrGetAllowPaint(IntPtr notateId, out bool value) { var n = Get(notateId); value = n != null && n.AllowPaint; return Status(n); }
        public static int WrkrGetUpdate(IntPtr notateId, out bool value) { var n = Get(notateId); value = n != null && n.Update; return Status(n); }
        public static int WrkrGetAllowUserGrouping(IntPtr notateId, out bool value) { var n = Get(notateId); value = n != null && n.AllowUserGrouping; return Status(n); }

        private static int Status(Instance n)
        {
            return n == null ? NXERR_SDKNOTINIT : NXERR_NONE;
        }

        // repaints are the renderer's; the worker has nothing to bring up to date
        public static int WrkrForceAllUpdate(IntPtr notateId)
        {
            return Status(Get(notateId));
        }

        // burning annotations into the image is the renderer's work and is not rebuilt
        public static int WrkrBrand(IntPtr notateId, int bitsPerPixel)
        {
            return Get(notateId) == null ? NXERR_SDKNOTINIT : NXERR_NOTSUPPORTED;
        }

        public static int WrkrSetDefaultAttribute(IntPtr notateId, int attribute, long value)
        {
            return SetEvent(notateId, n => n.Defaults[attribute] = value);
        }

        public static int WrkrGetDefaultAttribute(IntPtr notateId, int attribute, out long value)
        {
            var n = Get(notateId);
            value = 0;
            if (n == null) return NXERR_SDKNOTINIT;
            if (!n.Defaults.TryGetValue(attribute, out value))
                value = attribute == NXA_INTERACTMODE ? WIM_ANNOTATE : 0;
            return NXERR_NONE;
        }

        public static int WrkrSetDefaultAttributeString(IntPtr notateId, int attribute, string value)
        {
            return SetEvent(notateId, n => n.DefaultStrings[attribute] = value ?? "");
        }

        public static int WrkrGetDefaultAttributeString(IntPtr notateId, int attribute, ref string value)
        {
            var n = Get(notateId);
            if (n == null) return NXERR_SDKNOTINIT;
            value = n.DefaultStrings.TryGetValue(attribute, out var s) ? s : "";
            return NXERR_NONE;
        }

        public static int WrkrSetImageMappingDimensions(IntPtr notateId, int width, int height)
        {
            if (width < 0 || height < 0) return Get(notateId) == null ? NXERR_SDKNOTINIT : NXERR_INVALIDPARAMETER;
            return SetEvent(notateId, n => { n.MapWidth = width; n.MapHeight = height; });
        }

        public static int WrkrGetImageMappingDimensions(IntPtr notateId, out int width, out int height)
        {
            var n = Get(notateId);
            width = n?.MapWidth ?? 0;
            height = n?.MapHeight ?? 0;
            return Status(n);
        }

        public static int WrkrSetUseCursorType(IntPtr notateId, int cursorType, int use)
        {
            return SetEvent(notateId, n => n.UseCursor[cursorType] = use);
        }

        public static int WrkrGetUseCursorType(IntPtr notateId, int cursorType, out int use)
        {
            var n = Get(notateId);
            use = 1;
            if (n != null && n.UseCursor.TryGetValue(cursorType, out var u)) use = u;
            return Status(n);
        }

        public static int WrkrSetUseCustomCursorType(IntPtr notateId, int cursorType, int tool, int cursor)
        {
            return SetEvent(notateId, n => n.CustomCursor[ToolKey(tool, cursorType)] = cursor);
        }

        public static int WrkrGetUseCustomCursorType(IntPtr notateId, int cursorType, int tool, out int cursor)
        {
            var n = Get(notateId);
            cursor = 0;
            if (n != null) n.CustomCursor.TryGetValue(ToolKey(tool, cursorType), out cursor);
            return Status(n);
        }
        #endregion

        #region fonts
        // Fonts handed out by the worker, by the handle given to the caller; DeleteObject
        // releases only these.
        private static readonly Dictionary<IntPtr, Font> IssuedFonts = new Dictionary<IntPtr, Font>();

        private static Font DefaultFont()
        {
            return new Font("Arial", 12f);
        }

        // a font handle from the caller becomes the worker's own Font
        private static Font TakeFont(IntPtr hfont)
        {
            if (hfont == IntPtr.Zero) return null;
            try
            {
                return HelperNX.FontFromHfont(hfont);
            }
            catch (ArgumentException)
            {
                return null;
            }
        }

        // hands out a handle to a copy of the font that stays alive until DeleteObject
        private static IntPtr GiveFont(Font font)
        {
            var copy = (Font)(font ?? DefaultFont()).Clone();
            IntPtr h = copy.ToHfont();
            lock (Sync) IssuedFonts[h] = copy;
            return h;
        }

        public static bool DeleteObject(IntPtr handle)
        {
            Font f;
            lock (Sync)
            {
                // Unlike the Win32 DeleteObject, which frees any GDI object handle it is given, a
                // handle that GiveFont did not issue is left alone here and gives false; an issued
                // handle is taken out of IssuedFonts and its Font copy is disposed, so a second
                // call with the same handle also gives false.
                if (!IssuedFonts.TryGetValue(handle, out f)) return false;
                IssuedFonts.Remove(handle);
            }
            f.Dispose();
            return true;
        }

        private static int SetDefaultFont(IntPtr notateId, int tool, IntPtr hfont)
        {
            var n = Get(notateId);
            if (n == null) return NXERR_SDKNOTINIT;
            var f = TakeFont(hfont);
            if (f == null) return NXERR_INVALIDFONT;
            n.DefaultFonts[tool] = f;
            return NXERR_NONE;
        }

        private static int GetDefaultFont(IntPtr notateId, int tool, out IntPtr hfont)
        {
            var n = Get(notateId);
            hfont = IntPtr.Zero;
            if (n == null) return NXERR_SDKNOTINIT;
            n.DefaultFonts.TryGetValue(tool, out var f);
            hfont = GiveFont(f);
            return NXERR_NONE;
        }

        public static int WrkrSetDefaultTextFont(IntPtr notateId, IntPtr hfont) { return SetDefaultFont(notateId, TypeText, hfont); }
        public static int WrkrSetDefaultStampFont(IntPtr notateId, IntPtr hfont) { return SetDefaultFont(notateId, TypeStamp, hfont); }
        public static int WrkrSetDefaultButtonFont(IntPtr notateId, IntPtr hfont) { return SetDefaultFont(notateId, TypeButton, hfont); }
        public static int WrkrSetDefaultNoteFont(IntPtr notateId, IntPtr hfont) { return SetDefaultFont(notateId, TypeNote, hfont); }
        public static int WrkrSetDefaultRulerFont(IntPtr notateId, IntPtr hfont) { return SetDefaultFont(notateId, TypeRuler, hfont); }
        public static int WrkrSetDefaultProtractorFont(IntPtr notateId, IntPtr hfont) { return SetDefaultFont(notateId, TypeProtractor, hfont); }
        public static int WrkrGetDefaultTextFont(IntPtr notateId, out IntPtr hfont) { return GetDefaultFont(notateId, TypeText, out hfont); }
        public static int WrkrGetDefaultStampFont(IntPtr notateId, out IntPtr hfont) { return GetDefaultFont(notateId, TypeStamp, out hfont); }
        public static int WrkrGetDefaultButtonFont(IntPtr notateId, out IntPtr hfont) { return GetDefaultFont(notateId, TypeButton, out hfont); }
        public static int WrkrGetDefaultNoteFont(IntPtr notateId, out IntPtr hfont) { return GetDefaultFont(notateId, TypeNote, out hfont); }
        public static int WrkrGetDefaultRulerFont(IntPtr notateId, out IntPtr hfont) { return GetDefaultFont(notateId, TypeRuler, out hfont); }
        public static int WrkrGetDefaultProtractorFont(IntPtr notateId, out IntPtr hfont) { return GetDefaultFont(notateId, TypeProtractor, out hfont); }

        // a layer's font for a tool; without one the tool's default font
        public static int WrkrSetLayerFont(IntPtr notateId, int layerId, int tool, IntPtr hfont)
        {
            var n = Get(notateId);
            if (n == null) return NXERR_SDKNOTINIT;
            var l = n.Layer(layerId);
            if (l == null) return NXERR_INVALIDLAYER;
            var f = TakeFont(hfont);
            if (f == null) return NXERR_INVALIDFONT;
            l.ToolFonts[tool] = f;
            return NXERR_NONE;
        }

        public static int WrkrGetLayerFont(IntPtr notateId, int layerId, int tool, out IntPtr hfont)
        {
            var n = Get(notateId);
            hfont = IntPtr.Zero;
            if (n == null) return NXERR_SDKNOTINIT;
            var l = n.Layer(layerId);
            if (l == null) return NXERR_INVALIDLAYER;
            if (!l.ToolFonts.TryGetValue(tool, out var f)) n.DefaultFonts.TryGetValue(tool, out f);
            hfont = GiveFont(f);
            return NXERR_NONE;
        }
        #endregion
    }
}
