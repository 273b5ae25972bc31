/*
 * Wraps a native annotation worker as a Windows Forms component. Construction creates a worker
 * handle and registers managed delegates that the worker calls back into. Those callbacks keep a
 * managed mirror of layers, elements and groups in step with the worker, and turn worker
 * notifications into public events, gated by the connected flag and the worker's refuse-events
 * setting. Properties and methods forward to worker calls keyed by the handle and route any
 * nonzero return code to ErrorHandler. Dispose unregisters the event callbacks and then destroys
 * the handle.
 */
using System;
using System.ComponentModel;
using System.Runtime.InteropServices;
using System.Reflection;
using System.Windows.Forms;
using System.Diagnostics;
using System.Drawing;
using System.Resources;

namespace Drarivan.NotateXpressSdk
{
    /// <summary>
    /// ToolboxBitmapAttribute with a type and a name looks for an embedded resource called
    /// NotateXpress.ico in that type's namespace, so renaming the namespace or the icon resource
    /// drops the toolbox image.
    /// </summary>
    [ToolboxBitmap(typeof(NotateXpress), "NotateXpress.ico")]
    public class NotateXpress : Component
    {
        /// <summary>
        /// Every worker call in this class compares its return code with the literal 0 rather than
        /// with this value; anything nonzero is passed to ErrorHandler.HandleNotateError.
        /// </summary>
        internal enum ErrorsEnum { Success = 0 }
        /// <summary>
        /// Created once in Initialize and handed out through the read-only Layers property.
        /// OnLayersCollection empties and refills this same instance, so a caller holding the
        /// collection sees the rebuilt contents without fetching it again.
        /// </summary>
        private LayerCollection lclLayers;
        private ToolbarDefaults lclToolbarDefaults;
        /// <summary>
        /// Only the out target of WrkrCreateANotate; its value is copied into NotateId, which is
        /// the handle every later call uses and the one Dispose zeroes.
        /// </summary>
        private IntPtr pNotateId;
        /// <summary>
        /// Starts false and becomes true only when ClientWindow is set to a nonzero handle; a zero
        /// handle or ClientDisconnect clears it. OnRunMode raises none of its public events while
        /// it is false, but it still updates the managed element mirror.
        /// </summary>
        private bool connected;

        /// <summary>
        /// Each callback delegate is stored in a field so it stays reachable for as long as the
        /// worker holds it. A delegate passed to a call and not stored anywhere could be garbage
        /// collected while the worker still calls it.
        /// </summary>
        internal WorkerImports.LayersCollectionProc ptrLayersCollectionProc;
        internal WorkerImports.RunmodeEventProc ptrRunmodeEventProc;
        internal WorkerImports.GetLayerPasswordEventProc ptrGetLayerPasswordEventProc;
        internal WorkerImports.UserDrawEventProc ptrUserDrawEventProc;
        internal WorkerImports.StampingEventProc ptrStampingEventProc;
        internal WorkerImports.CurrentLayerChangeEventProc ptrCurrentLayerChangeEventProc;
        internal WorkerImports.ItemChangedEventProc ptrItemChangedEventProc;
        internal WorkerImports.UserGroupCreatedEventProc ptrUserGroupCreatedEventProc;
        internal WorkerImports.UserGroupDestroyedEventProc ptrUserGroupDestroyedEventProc;
        internal WorkerImports.MenuEventProc ptrMenuEventProc;
        internal WorkerImports.ToolbarEventProc ptrToolbarEventProc;
        internal WorkerImports.LayerRestoredEventProc ptrLayerRestoredEventProc;
        /// <summary>
        /// Registered through SetDesignRun rather than a Wrkr setter, and before
        /// WrkrSetupContextPtr, so the worker can ask whether the component is at design time from
        /// the start.
        /// </summary>
        internal WorkerImports.DesignRunProc ptrDesignRun;
        internal WorkerImports.DroppedEventProc ptrDroppedEventProc;
        internal WorkerImports.MappingInputEventProc ptrMappingInputEventProc;
        internal WorkerImports.MappingOutputEventProc ptrMappingOutputEventProc;
        internal WorkerImports.ToolbarCloseEventProc ptrToolbarCloseEventProc;
        internal WorkerImports.ToolbarOpenEventProc ptrToolbarOpenEventProc;
        internal WorkerImports.AnnotationsChangedEventProc ptrAnnotationsChangedEventProc;

        /// <summary>
        /// Apart from being passed to the worker, this value is only ever returned from
        /// OnLayersCollection; nothing in this class reads it otherwise.
        /// </summary>
        private int USELESS_PARAM = 17;
        /// <summary>
        /// Passed as the extra pointer argument to SetDesignRun; it stays IntPtr.Zero throughout.
        /// </summary>
        private IntPtr USELESS_PTR = IntPtr.Zero;
        private IntPtr NotateId = IntPtr.Zero;
        /// <summary>
        /// Per-instance lock held by Initialize and Dispose, so those two never overlap on one
        /// component. The worker callbacks and the property wrappers run without it.
        /// </summary>
        private object thisLock = new object();

        // **************************** PUBLIC EVENTS **********************************
        #region Public Events
        public delegate void ClickEventHandler(object sender, ClickEventArgs e);
        /// <summary>
        /// Each public event below is raised only from a worker callback in this class. When an
        /// event has no subscribers, its callback skips building the argument object altogether, so
        /// no layer or element lookups happen for it.
        /// </summary>
        [CategoryAttribute("NotateXpress")]
        public event ClickEventHandler Click;

        public delegate void DoubleClickEventHandler(object sender, DoubleClickEventArgs e);
        [CategoryAttribute("NotateXpress")]
        public event DoubleClickEventHandler DoubleClick;

        public delegate void MouseDownEventHandler(object sender, MouseDownEventArgs e);
        [CategoryAttribute("NotateXpress")]
        public event MouseDownEventHandler MouseDown;

        public delegate void MouseMoveEventHandler(object sender, MouseMoveEventArgs e);
        [CategoryAttribute("NotateXpress")]
        public event MouseMoveEventHandler MouseMove;

        public delegate void MouseUpEventHandler(object sender, MouseUpEventArgs e);
        [CategoryAttribute("NotateXpress")]
        public event MouseUpEventHandler MouseUp;

        public delegate void ContextMenuEventHandler(object sender, ContextMenuEventArgs e);
        [CategoryAttribute("NotateXpress")]
        public event ContextMenuEventHandler ContextMenu;

        /// <summary>
        /// Raised from OnGetLayerPassword; whatever the handler leaves in LayerPassword is handed
        /// back to the worker as the password.
        /// </summary>
        public delegate void GetLayerPasswordEventHandler(object sender, GetLayerPasswordEventArgs e);
        [CategoryAttribute("NotateXpress")]
        public event GetLayerPasswordEventHandler RequestLayerPassword;

        /// <summary>
        /// The handler receives the worker's device context handle and drawing rectangle as plain
        /// integers, along with the layer and element being drawn.
        /// </summary>
        public delegate void UserDrawEventHandler(object sender, UserDrawEventArgs e);
        [CategoryAttribute("NotateXpress")]
        public event UserDrawEventHandler UserDraw;

        public delegate void StampingEventHandler(object sender, EventArgs e);
        [CategoryAttribute("NotateXpress")]
        public event StampingEventHandler Stamping;

        public delegate void CurrentLayerChangeEventHandler(object sender, CurrentLayerChangeEventArgs e);
        [CategoryAttribute("NotateXpress")]
        public event CurrentLayerChangeEventHandler CurrentLayerChange;

        public delegate void ItemChangedEventHandler(object sender, ItemChangedEventArgs e);
        [CategoryAttribute("NotateXpress")]
        public event ItemChangedEventHandler ItemChanged;

        public delegate void UserGroupCreatedEventHandler(object sender, UserGroupCreatedEventArgs e);
        [CategoryAttribute("NotateXpress")]
        public event UserGroupCreatedEventHandler UserGroupCreated;

        public delegate void UserGroupDestroyedEventHandler(object sender, UserGroupDestroyedEventArgs e);
        [CategoryAttribute("NotateXpress")]
        public event UserGroupDestroyedEventHandler UserGroupDestroyed;

        public delegate void MenuEventHandler(object sender, MenuEventArgs e);
        [CategoryAttribute("NotateXpress")]
        public event MenuEventHandler MenuSelect;

        public delegate void ToolbarEventHandler(object sender, ToolbarEventArgs e);
        [CategoryAttribute("NotateXpress")]
        public event ToolbarEventHandler ToolbarSelect;

        public delegate void LayerRestoredEventHandler(object sender, LayerRestoredEventArgs e);
        [CategoryAttribute("NotateXpress")]
        public event LayerRestoredEventHandler LayerRestored;

        /// <summary>
        /// Raised only after OnRunMode has made sure the created element exists in the managed
        /// mirror. If the layer or the element still can't be found, the event is skipped rather
        /// than raised with nulls.
        /// </summary>
        public delegate void AnnotationAddedEventHandler(object sender, AnnotationAddedEventArgs e);
        [CategoryAttribute("NotateXpress")]
        public event AnnotationAddedEventHandler AnnotationAdded;

        public delegate void AnnotationMovedEventHandler(object sender, AnnotationMovedEventArgs e);
        [CategoryAttribute("NotateXpress")]
        public event AnnotationMovedEventHandler AnnotationMoved;

        public delegate void AnnotationDeletedEventHandler(object sender, AnnotationDeletedEventArgs e);
        [CategoryAttribute("NotateXpress")]
        public event AnnotationDeletedEventHandler AnnotationDeleted;

        public delegate void AnnotationSelectedEventHandler(object sender, AnnotationSelectedEventArgs e);
        [CategoryAttribute("NotateXpress")]
        public event AnnotationSelectedEventHandler AnnotationSelected;

        public delegate void AnnotationEndSelectedEventHandler(object sender, EventArgs e);
        [CategoryAttribute("NotateXpress")]
        public event AnnotationEndSelectedEventHandler AnnotationEndSelected;

        public delegate void TextEditStartEventHandler(object sender, TextEditStartEventArgs e);
        [CategoryAttribute("NotateXpress")]
        public event TextEditStartEventHandler TextEditStart;

        public delegate void TextEditEndEventHandler(object sender, TextEditEndEventArgs e);
        [CategoryAttribute("NotateXpress")]
        public event TextEditEndEventHandler TextEditEnd;

        /// <summary>
        /// GroupSelected and GroupDeselected share one worker notification: a nonzero group id
        /// raises GroupSelected, and an id of 0 raises GroupDeselected.
        /// </summary>
        public delegate void GroupSelectedEventHandler(object sender, GroupSelectedEventArgs e);
        [CategoryAttribute("NotateXpress")]
        public event GroupSelectedEventHandler GroupSelected;

        public delegate void DroppedEventHandler(object sender, DroppedEventArgs e);
        [CategoryAttribute("NotateXpress")]
        public event DroppedEventHandler Dropped;

        /// <summary>
        /// Handlers can overwrite NewX and NewY; the callback copies those values back into the
        /// worker's ref parameters after the handler returns.
        /// </summary>
        public delegate void MappingInputEventHandler(object sender, MappingInputEventArgs e);
        [CategoryAttribute("NotateXpress")]
        public event MappingInputEventHandler MappingInput;

        public delegate void MappingOutputEventHandler(object sender, MappingOutputEventArgs e);
        [CategoryAttribute("NotateXpress")]
        public event MappingOutputEventHandler MappingOutput;

        public delegate void GroupDeselectedEventHandler(object sender, EventArgs e);
        [CategoryAttribute("NotateXpress")]
        public event GroupDeselectedEventHandler GroupDeselected;

        public delegate void ToolbarCloseEventHandler(object sender, EventArgs e);
        [CategoryAttribute("NotateXpress")]
        public event ToolbarCloseEventHandler ToolbarClose;

        public delegate void ToolbarOpenEventHandler(object sender, ToolbarOpenEventArgs e);
        [CategoryAttribute("NotateXpress")]
        public event ToolbarOpenEventHandler ToolbarOpen;

        /// <summary>
        /// Raised from two paths: the AnnotationsChanged case in OnRunMode, and the dedicated
        /// OnAnnotationsChanged callback.
        /// </summary>
        public delegate void AnnotationsChangedEventHandler(object sender, AnnotationsChangedEventArgs e);
        [CategoryAttribute("NotateXpress")]
        public event AnnotationsChangedEventHandler AnnotationsChanged;
        #endregion Public Events

        /// <summary>
        /// Builds a component with no container; all setup happens in Initialize.
        /// </summary>
        public NotateXpress()
        {
            Initialize(null);
        }
        /// <summary>
        /// Builds the component and, at the end of Initialize, adds it to the given container so it
        /// is disposed along with that container.
        /// </summary>
        public NotateXpress(IContainer container)
        {

            Initialize(container);
        }

        /// <summary>
        /// The order matters. The worker is loaded before a handle is created, the handle exists
        /// before any callback is registered, and the callbacks are registered before the layer and
        /// toolbar objects receive the handle. Any worker call made before WrkrCreateANotate would
        /// have no handle to use.
        /// </summary>
        private void Initialize(IContainer container)
        {
            lock (thisLock)
            {
                // Only the WorkerImports constructor runs here; the instance is thrown away
                // immediately.
                new WorkerImports();
                // Must run before WrkrCreateANotate, which is the first call that needs the
                // worker.
                WorkerImports.LoadWorkerDllFromResource();
                // The new handle lands in pNotateId and is copied into NotateId on the next line;
                // every later call in this class passes NotateId.
                WorkerImports.WrkrCreateANotate(out pNotateId);
                NotateId = pNotateId;

                ptrDesignRun = new WorkerImports.DesignRunProc(this.OnDesignRun);
                WorkerImports.SetDesignRun(NotateId, ptrDesignRun, USELESS_PTR);
                // Runs after the design-run callback is registered and before the
                // layers-collection callback and the event callbacks.
                WorkerImports.WrkrSetupContextPtr(NotateId);

                // The worker calls this delegate when the managed layer list should be rebuilt
                // from the worker; see OnLayersCollection.
                ptrLayersCollectionProc = new WorkerImports.LayersCollectionProc(this.OnLayersCollection);
                WorkerImports.WrkrSetLayersCollectionProc(NotateId, ptrLayersCollectionProc, USELESS_PARAM);

                // All event delegates are created first and registered in the block that follows.
                // Each one is kept in its field so the worker's callback target stays alive.
                ptrRunmodeEventProc = new WorkerImports.RunmodeEventProc(this.OnRunMode);
                ptrGetLayerPasswordEventProc = new WorkerImports.GetLayerPasswordEventProc(this.OnGetLayerPassword);
                ptrUserDrawEventProc = new WorkerImports.UserDrawEventProc(this.OnUserDraw);
                ptrStampingEventProc = new WorkerImports.StampingEventProc(this.OnStamping);
                ptrCurrentLayerChangeEventProc = new WorkerImports.CurrentLayerChangeEventProc(this.OnCurrentLayerChange);
                ptrItemChangedEventProc = new WorkerImports.ItemChangedEventProc(this.OnItemChanged);
                ptrUserGroupCreatedEventProc = new WorkerImports.UserGroupCreatedEventProc(this.OnUserGroupCreated);
                ptrUserGroupDestroyedEventProc = new WorkerImports.UserGroupDestroyedEventProc(this.OnUserGroupDestroyed);
                ptrMenuEventProc = new WorkerImports.MenuEventProc(this.OnMenuSelect);
                ptrToolbarEventProc = new WorkerImports.ToolbarEventProc(this.OnToolbarSelect);
                ptrLayerRestoredEventProc = new WorkerImports.LayerRestoredEventProc(this.OnLayerRestored);
                ptrDroppedEventProc = new WorkerImports.DroppedEventProc(this.OnDropped);
                ptrMappingInputEventProc = new WorkerImports.MappingInputEventProc(this.OnMappingInput);
                ptrMappingOutputEventProc = new WorkerImports.MappingOutputEventProc(this.OnMappingOutput);
                ptrToolbarCloseEventProc = new WorkerImports.ToolbarCloseEventProc(this.OnToolbarClose);
                ptrToolbarOpenEventProc = new WorkerImports.ToolbarOpenEventProc(this.OnToolbarOpen);
                ptrAnnotationsChangedEventProc = new WorkerImports.AnnotationsChangedEventProc(this.OnAnnotationsChanged);

                // Each registration passes the handle, an EventTypeSetup code telling the worker
                // which event the delegate serves, the delegate, and USELESS_PARAM. Dispose
                // repeats this exact list with null delegates, so a new event added here also
                // needs a matching line there.
                WorkerImports.WrkrSetRunmodeEvent(NotateId, (int)EventTypeSetup.RunmodeEvent, ptrRunmodeEventProc, USELESS_PARAM);
                WorkerImports.WrkrSetGetLayerPasswordEvent(NotateId, (int)EventTypeSetup.GetLayerPasswordEvent, ptrGetLayerPasswordEventProc, USELESS_PARAM);
                WorkerImports.WrkrSetUserDrawEvent(NotateId, (int)EventTypeSetup.UserDrawEvent, ptrUserDrawEventProc, USELESS_PARAM);
                WorkerImports.WrkrSetStampingEvent(NotateId, (int)EventTypeSetup.StampingEvent, ptrStampingEventProc, USELESS_PARAM);
                WorkerImports.WrkrSetCurrentLayerChangeEvent(NotateId, (int)EventTypeSetup.CurrentLayerChangeEvent, ptrCurrentLayerChangeEventProc, USELESS_PARAM);
                WorkerImports.WrkrSetItemChangedEvent(NotateId, (int)EventTypeSetup.ItemChangedEvent, ptrItemChangedEventProc, USELESS_PARAM);
                WorkerImports.WrkrSetUserGroupCreatedEvent(NotateId, (int)EventTypeSetup.UserGroupCreatedEvent, ptrUserGroupCreatedEventProc, USELESS_PARAM);
                WorkerImports.WrkrSetUserGroupDestroyedEvent(NotateId, (int)EventTypeSetup.UserGroupDestroyedEvent, ptrUserGroupDestroyedEventProc, USELESS_PARAM);
                WorkerImports.WrkrSetMenuEvent(NotateId, (int)EventTypeSetup.MenuEvent, ptrMenuEventProc, USELESS_PARAM);
                WorkerImports.WrkrSetToolbarEvent(NotateId, (int)EventTypeSetup.ToolbarSelectEvent, ptrToolbarEventProc, USELESS_PARAM);
                WorkerImports.WrkrSetLayerRestoredEvent(NotateId, (int)EventTypeSetup.LayerRestoredEvent, ptrLayerRestoredEventProc, USELESS_PARAM);
                WorkerImports.WrkrSetDroppedEvent(NotateId, (int)EventTypeSetup.DroppedEvent, ptrDroppedEventProc, USELESS_PARAM);
                WorkerImports.WrkrSetMappingInputEvent(NotateId, (int)EventTypeSetup.MappingInputEvent, ptrMappingInputEventProc, USELESS_PARAM);
                WorkerImports.WrkrSetMappingOutputEvent(NotateId, (int)EventTypeSetup.MappingOutputEvent, ptrMappingOutputEventProc, USELESS_PARAM);
                WorkerImports.WrkrSetToolbarCloseEvent(NotateId, (int)EventTypeSetup.ToolbarCloseEvent, ptrToolbarCloseEventProc, USELESS_PARAM);
                WorkerImports.WrkrSetToolbarOpenEvent(NotateId, (int)EventTypeSetup.ToolbarOpenEvent, ptrToolbarOpenEventProc, USELESS_PARAM);
                WorkerImports.WrkrSetAnnotationsChangedEvent(NotateId, (int)EventTypeSetup.AnnotationsChangedEvent, ptrAnnotationsChangedEventProc, USELESS_PARAM);

                // The toolbar defaults and the layer collection only receive the handle once it
                // exists, because they forward their own calls to the worker with it.
                lclToolbarDefaults = new ToolbarDefaults();
                lclToolbarDefaults.SetNotateID(NotateId);

                // SetParent gives the collection a back-reference to this component; Dispose
                // clears it with SetParent(null).
                lclLayers = new LayerCollection();
                Layers.SetNotateID(NotateId);
                Layers.SetParent(this);

                // With the parameterless constructor, container is null and nothing is registered
                // here.
                if (container != null)
                {
                    container.Add(this);
                }
            }
        }

        /// <summary>
        /// Worker teardown runs only while NotateId is nonzero, so a second Dispose skips it. The
        /// managed layer and toolbar objects are cleared on every call, and base.Dispose runs last,
        /// outside the lock.
        /// </summary>
        protected override void Dispose(bool disposing)
        {
            lock (thisLock)
            {
                if (NotateId != IntPtr.Zero)
                {
                    // Nulling the fields and then passing the now-null fields to the same setters
                    // registers null callbacks in place of the live ones. This has to happen
                    // before WrkrDestroyNotate, while the handle is still valid.
                    ptrRunmodeEventProc = null;
                    ptrGetLayerPasswordEventProc = null;
                    ptrUserDrawEventProc = null;
                    ptrStampingEventProc = null;
                    ptrCurrentLayerChangeEventProc = null;
                    ptrItemChangedEventProc = null;
                    ptrUserGroupCreatedEventProc = null;
                    ptrUserGroupDestroyedEventProc = null;
                    ptrMenuEventProc = null;
                    ptrToolbarEventProc = null;
                    ptrLayerRestoredEventProc = null;
                    ptrDroppedEventProc = null;
                    ptrMappingInputEventProc = null;
                    ptrMappingOutputEventProc = null;
                    ptrToolbarCloseEventProc = null;
                    ptrToolbarOpenEventProc = null;
                    ptrAnnotationsChangedEventProc = null;

                    // Same order and EventTypeSetup codes as in Initialize, but each call now
                    // passes the null field.
                    WorkerImports.WrkrSetRunmodeEvent(NotateId, (int)EventTypeSetup.RunmodeEvent, ptrRunmodeEventProc, USELESS_PARAM);
                    WorkerImports.WrkrSetGetLayerPasswordEvent(NotateId, (int)EventTypeSetup.GetLayerPasswordEvent, ptrGetLayerPasswordEventProc, USELESS_PARAM);
                    WorkerImports.WrkrSetUserDrawEvent(NotateId, (int)EventTypeSetup.UserDrawEvent, ptrUserDrawEventProc, USELESS_PARAM);
                    WorkerImports.WrkrSetStampingEvent(NotateId, (int)EventTypeSetup.StampingEvent, ptrStampingEventProc, USELESS_PARAM);
                    WorkerImports.WrkrSetCurrentLayerChangeEvent(NotateId, (int)EventTypeSetup.CurrentLayerChangeEvent, ptrCurrentLayerChangeEventProc, USELESS_PARAM);
                    WorkerImports.WrkrSetItemChangedEvent(NotateId, (int)EventTypeSetup.ItemChangedEvent, ptrItemChangedEventProc, USELESS_PARAM);
                    WorkerImports.WrkrSetUserGroupCreatedEvent(NotateId, (int)EventTypeSetup.UserGroupCreatedEvent, ptrUserGroupCreatedEventProc, USELESS_PARAM);
                    WorkerImports.WrkrSetUserGroupDestroyedEvent(NotateId, (int)EventTypeSetup.UserGroupDestroyedEvent, ptrUserGroupDestroyedEventProc, USELESS_PARAM);
                    WorkerImports.WrkrSetMenuEvent(NotateId, (int)EventTypeSetup.MenuEvent, ptrMenuEventProc, USELESS_PARAM);
                    WorkerImports.WrkrSetToolbarEvent(NotateId, (int)EventTypeSetup.ToolbarSelectEvent, ptrToolbarEventProc, USELESS_PARAM);
                    WorkerImports.WrkrSetLayerRestoredEvent(NotateId, (int)EventTypeSetup.LayerRestoredEvent, ptrLayerRestoredEventProc, USELESS_PARAM);
                    WorkerImports.WrkrSetDroppedEvent(NotateId, (int)EventTypeSetup.DroppedEvent, ptrDroppedEventProc, USELESS_PARAM);
                    WorkerImports.WrkrSetMappingInputEvent(NotateId, (int)EventTypeSetup.MappingInputEvent, ptrMappingInputEventProc, USELESS_PARAM);
                    WorkerImports.WrkrSetMappingOutputEvent(NotateId, (int)EventTypeSetup.MappingOutputEvent, ptrMappingOutputEventProc, USELESS_PARAM);
                    WorkerImports.WrkrSetToolbarCloseEvent(NotateId, (int)EventTypeSetup.ToolbarCloseEvent, ptrToolbarCloseEventProc, USELESS_PARAM);
                    WorkerImports.WrkrSetToolbarOpenEvent(NotateId, (int)EventTypeSetup.ToolbarOpenEvent, ptrToolbarOpenEventProc, USELESS_PARAM);
                    WorkerImports.WrkrSetAnnotationsChangedEvent(NotateId, (int)EventTypeSetup.AnnotationsChangedEvent, ptrAnnotationsChangedEventProc, USELESS_PARAM);

                    // The client window is reset to 0 before the handle is destroyed, and the
                    // handle is zeroed right after. That way the nonzero check above stops a
                    // repeated Dispose from calling the worker again.
                    WorkerImports.WrkrSetClientWindowRuntime(NotateId, 0);
                    WorkerImports.WrkrDestroyNotate(NotateId);
                    NotateId = IntPtr.Zero;
                }

                // These run even on a second Dispose. They cut the layers and toolbar defaults
                // loose from the destroyed handle and remove the collection's back-reference to
                // this component.
                Layers.ClearNotateID();
                Layers.ClearLayerID();
                Layers.SetParent(null);
                lclToolbarDefaults.ClearNotateID();

                // Already zero whenever the branch above ran. This repeats the reset for the case
                // where the handle was zero to begin with.
                NotateId = IntPtr.Zero;
            }
            // Runs after the lock is released, so the Component teardown and its Disposed
            // notification happen outside thisLock.
            base.Dispose(disposing);
        }

        /// <summary>
        /// Rebuilds the whole managed layer list by walking the worker's layers from first to next
        /// until a handle of 0 is returned. For example, with worker layers 5 and 9: GetFirst gives
        /// 5, GetNext gives 9, GetNext gives 0, and the collection ends with two Layer objects,
        /// each carrying its reloaded elements and groups. The return value is USELESS_PARAM.
        /// </summary>
        private int OnLayersCollection(
            int SpareVal
            )
        {
            // A collection that was cleared by Dispose, or never given a handle, picks up the
            // current one before it is refilled.
            if (lclLayers.NotateId == IntPtr.Zero)
            {
                lclLayers.NotateId = NotateId;
            }
            // Clearing first means a layer the worker no longer has disappears from the mirror.
            // Each rebuilt layer is a new Layer object, not the one held before.
            lclLayers.ClearInternal();

            int LayerHandle;
            int ReturnError = WorkerImports.WrkrGetFirstLayer(NotateId, out LayerHandle);
            if (ReturnError != 0)
            {
                ErrorHandler.HandleNotateError(ReturnError);
            }

            // A handle of 0 ends the walk. If the worker has no layers, GetFirst returns 0 and the
            // collection stays empty.
            while (LayerHandle != 0)
            {
                Layer NewLayer = new Layer();
                NewLayer.SetNotateID(NotateId);
                NewLayer.SetLayerID(LayerHandle);
                lclLayers.AddInternal(NewLayer);
                // The layer is added to the collection before its elements and groups are loaded,
                // and its elements are cleared before Reload fills them from the worker.
                NewLayer.Elements.ClearInternal();
                NewLayer.Elements.Reload(NewLayer);
                NewLayer.Groups.Reload(NewLayer);

                ReturnError = WorkerImports.WrkrGetNextLayer(NotateId, out LayerHandle);
                if (ReturnError != 0)
                {
                    ErrorHandler.HandleNotateError(ReturnError);
                }
                // SetParent runs only after the next handle has been fetched, as the last step for
                // each layer.
                NewLayer.SetParent();
            }
            return USELESS_PARAM;
        }

        /// <summary>
        /// Tells the worker whether the component is sited in a designer: true in design mode,
        /// false at run time.
        /// </summary>
        private bool OnDesignRun(
            IntPtr pNotate
            )
        {
            if (DesignMode)
            {
                return true;
            }
            return false;
        }



        /// <summary>
        /// Handles all run-mode notifications in three passes over the same Type code. First, Type
        /// is read as an EventType and raises mouse and click events. Second, whenever a layer is
        /// selected, the managed mirror is updated for deletions, new layers and created elements.
        /// Third, Type is read as an AnnotationType and raises annotation events. The first and
        /// third passes need events not refused and connected true; the second pass runs
        /// regardless, so the mirror stays current even while nothing is raised.
        /// </summary>
        private void OnRunMode(
            IntPtr Instance,
            int Type,
            int Layer,
            int SequenceNumber,
            int Parm1,
            int Parm2,
            int Parm3,
            int Parm4
            )
        {
            bool eventsRefused;
            EventType edtEventType = (EventType)Type;
            // The refuse flag is read once and reused by both the first and the third pass.
            WorkerImports.WrkrGetIsRefuseEvents(NotateId, out eventsRefused);
            if (eventsRefused == false && connected == true)
            {
                switch (edtEventType)
                {
                    // Tool changes are recognised but raise no event.
                    case EventType.ToolChange: // Tool Change
                        break;
                    // Layer is a worker layer handle and SequenceNumber an element id; both are
                    // resolved through the managed mirror before the handler runs.
                    case EventType.Click: //(Click
                        if (Click != null)
                        {
                            ClickEventArgs e = new ClickEventArgs();
                            e.Layer = Layers.FindLayerID(Layer);
                            e.Element = e.Layer.Elements.FindElementID(SequenceNumber);
                            Click(this, e);
                        }
                        break;
                    case EventType.DoubleClick: //(Double click)
                        if (DoubleClick != null)
                        {
                            DoubleClickEventArgs e = new DoubleClickEventArgs();
                            e.Layer = Layers.FindLayerID(Layer);
                            e.Element = e.Layer.Elements.FindElementID(SequenceNumber);
                            DoubleClick(this, e);
                        }
                        break;
                    case EventType.AnnotationsChanged:
                        if (AnnotationsChanged != null)
                        {
                            AnnotationsChangedEventArgs e = new AnnotationsChangedEventArgs();
                            AnnotationsChanged(this, e);
                        }
                        break;
                    // Parm1 holds the button code, Parm2 the shift state, and Parm3 and Parm4 the
                    // X and Y position, all copied as they arrive.
                    case EventType.MouseDown: //(Mouse Click Down)
                        if (MouseDown != null)
                        {
                            MouseDownEventArgs e = new MouseDownEventArgs();
                            e.Layer = Layers.FindLayerID(Layer);
                            e.Element = e.Layer.Elements.FindElementID(SequenceNumber);
                            e.MouseButtons = MouseButtons.None;
                            // Only the codes 1, 2 and 4 map to Left, Right and Middle. Any other
                            // code, such as 3, leaves MouseButtons.None, because none of the tests
                            // match.
                            if (Parm1 == 1) e.MouseButtons = MouseButtons.Left;
                            if (Parm1 == 2) e.MouseButtons = MouseButtons.Right;
                            if (Parm1 == 4) e.MouseButtons = MouseButtons.Middle;

                            // Shift is passed through as the raw integer, not turned into Keys
                            // flags.
                            e.Shift = Parm2;
                            e.X = Parm3;
                            e.Y = Parm4;
                            MouseDown(this, e);
                        }
                        break;


                    case EventType.MouseUp: //(Mouse Click Up)
                        if (MouseUp != null)
                        {
                            MouseUpEventArgs e = new MouseUpEventArgs();
                            e.Layer = Layers.FindLayerID(Layer);
                            e.Element = e.Layer.Elements.FindElementID(SequenceNumber);
                            e.MouseButtons = MouseButtons.None;
                            if (Parm1 == 1) e.MouseButtons = MouseButtons.Left;
                            if (Parm1 == 2) e.MouseButtons = MouseButtons.Right;
                            if (Parm1 == 4) e.MouseButtons = MouseButtons.Middle;

                            e.Shift = Parm2;
                            e.X = Parm3;
                            e.Y = Parm4;
                            MouseUp(this, e);
                        }
                        break;

                    case EventType.MouseMove: //(Mouse Move)
                        if (MouseMove != null)
                        {
                            MouseMoveEventArgs e = new MouseMoveEventArgs();
                            e.Layer = Layers.FindLayerID(Layer);
                            e.Element = e.Layer.Elements.FindElementID(SequenceNumber);
                            e.MouseButtons = MouseButtons.None;
                            if (Parm1 == 1) e.MouseButtons = MouseButtons.Left;
                            if (Parm1 == 2) e.MouseButtons = MouseButtons.Right;
                            if (Parm1 == 4) e.MouseButtons = MouseButtons.Middle;

                            e.Shift = Parm2;
                            e.X = Parm3;
                            e.Y = Parm4;
                            MouseMove(this, e);
                        }
                        break;

                    // The worker's right-click notification is raised as the ContextMenu event.
                    case EventType.RightClick: //(Right Click)
                        if (ContextMenu != null)
                        {
                            ContextMenuEventArgs e = new ContextMenuEventArgs();
                            e.Layer = Layers.FindLayerID(Layer);
                            e.Element = e.Layer.Elements.FindElementID(SequenceNumber);
                            ContextMenu(this, e);
                        }
                        break;
                }
            }

            //Any additions/changes/deletions to the curretn layer must be taken care 
            //of at this point, or else at the time of the annoation event, the current Layer
            //may not be the object for which the annotation event actually occured.

            Layer AnnEventCurrentLayer = Layers.Selected();
            // The whole mirror-update pass depends on some layer being selected. With no selected
            // layer, deletions and creations are not mirrored here, though the third pass may
            // still try to raise events for them.
            if (AnnEventCurrentLayer != null)
            {
                // AnnotationDeleted is raised before the element is removed, so a handler can
                // still find the element in its layer. Only then is the element removed and the
                // groups rebuilt.
                if (Type == (int)AnnotationType.Deleted)
                {
                    AnnotationDeletedEventArgs e = new AnnotationDeletedEventArgs();
                    e.Layer = null;
                    e.Element = null;
                    Element AnnotationDeletedElement = null;

                    e.Layer = Layers.FindLayerID(Layer);
                    e.Element = e.Layer.Elements.FindElementID(SequenceNumber);
                    AnnotationDeletedElement = e.Element;
                    AnnEventCurrentLayer = e.Layer;

                    // The deleted event needs connected true, but it does not check the
                    // refuse-events flag.
                    if (AnnotationDeleted != null && connected == true)
                    {
                        AnnotationDeleted(this, e);
                    }


                    // The element gets its handle, layer id and element id again just before
                    // RemoveInternal. The layer's groups are then reloaded from the worker so
                    // group contents match the element list.
                    if (AnnotationDeletedElement != null)
                    {
                        AnnotationDeletedElement.SetNotateID(NotateId);
                        AnnotationDeletedElement.SetLayerID(AnnEventCurrentLayer.LayerID);
                        AnnotationDeletedElement.SetElementID(SequenceNumber);
                        AnnEventCurrentLayer.Elements.RemoveInternal(AnnotationDeletedElement);
                        AnnEventCurrentLayer.Groups.Reload(AnnEventCurrentLayer);
                    }
                }

                // Adds a Layer for this handle only if the mirror doesn't have one yet, so a
                // repeated notification for the same layer adds nothing.
                if (Type == 2002)
                {
                    Layer e = Layers.FindLayerID(Layer);
                    if (e == null)
                    {
                        Layer NewLayer = new Layer();
                        NewLayer.SetNotateID(NotateId);
                        NewLayer.SetLayerID(Layer);
                        Layers.AddInternal(NewLayer);
                    }
                }

                //FIND WHERE IT WAS ADDED ADD NEW DATA TYPE
                //so, that the data can be accessed for the annotation
                //event which is coming up.  if this section does not execute
                //the event will be fired for the wrong element, hence the
                //app will blow up.
                if (Type == (int)AnnotationType.Created)
                {
                    // When the element is already in the mirror, nothing is added, so a repeated
                    // creation notice for one sequence number does not duplicate it.
                    Element e = null;
                    AnnEventCurrentLayer = Layers.FindLayerID(Layer);
                    e = AnnEventCurrentLayer.Elements.FindElementID(SequenceNumber);
                    if (e == null)
                    {
                        // The element kind is read from the worker through the Type trait and then
                        // narrowed to int for CreateAnElement.
                        long AddElementType;
                        int ReturnError = WorkerImports.WrkrGetObjectAttributeLong(
                         NotateId,
                         Layer,
                         SequenceNumber,
                          (int)NotateTrait.Type,
                         out AddElementType
                         );
                        if (ReturnError != 0)
                        {
                            ErrorHandler.HandleNotateError(ReturnError);
                        }


                        // If the worker reports a kind that CreateAnElement has no case for,
                        // nothing is added, and AnnotationAdded below returns without raising.
                        CreateAnElement((int)AddElementType, AnnEventCurrentLayer, SequenceNumber);

                    }
                }
            }





            // This pass reads the same Type code as an AnnotationType, so a code that matched an
            // EventType above can also match a case here.
            if (eventsRefused == false && connected == true)
            {
                switch ((AnnotationType)Type)
                {
                    case (AnnotationType.Created):
                        if (AnnotationAdded != null)
                        {
                            AnnotationAddedEventArgs e = new AnnotationAddedEventArgs();
                            e.Layer = null; e.Element = null;


                            e.Layer = Layers.FindLayerID(Layer);
                            // These return statements leave OnRunMode entirely; that is safe only
                            // because nothing follows the switch.
                            if (e.Layer == null)
                            {
                                return;
                            }

                            e.Element = e.Layer.Elements.FindElementID(SequenceNumber);
                            if (e.Element == null)
                            {
                                return;
                            }

                            AnnotationAdded(this, e);
                        }
                        break;

                    case (AnnotationType.Moved):
                        if (AnnotationMoved != null)
                        {
                            AnnotationMovedEventArgs e = new AnnotationMovedEventArgs();
                            e.Layer = null; e.Element = null;


                            e.Layer = Layers.FindLayerID(Layer);
                            e.Element = e.Layer.Elements.FindElementID(SequenceNumber);

                            AnnotationMoved(this, e);
                        }
                        break;

                    case (AnnotationType.Selected):
                        if (AnnotationSelected != null)
                        {
                            AnnotationSelectedEventArgs e = new AnnotationSelectedEventArgs();
                            e.Layer = null; e.Element = null;


                            e.Layer = Layers.FindLayerID(Layer);
                            e.Element = e.Layer.Elements.FindElementID(SequenceNumber);
                            AnnotationSelected(this, e);
                        }
                        break;

                    // End of selection carries no layer or element, so plain EventArgs are passed.
                    case (AnnotationType.Deselected):
                        if (AnnotationEndSelected != null)
                        {
                            EventArgs e = new EventArgs();
                            AnnotationEndSelected(this, e);
                        }
                        break;

                    case (AnnotationType.TextEditStart):
                        if (TextEditStart != null)
                        {
                            TextEditStartEventArgs e = new TextEditStartEventArgs();
                            e.Layer = null; e.Element = null;


                            e.Layer = Layers.FindLayerID(Layer);
                            e.Element = e.Layer.Elements.FindElementID(SequenceNumber);
                            TextEditStart(this, e);
                        }
                        break;

                    case (AnnotationType.TextEditEnd):
                        if (TextEditEnd != null)
                        {
                            TextEditEndEventArgs e = new TextEditEndEventArgs();
                            e.Layer = null; e.Element = null;


                            e.Layer = Layers.FindLayerID(Layer);
                            e.Element = e.Layer.Elements.FindElementID(SequenceNumber);
                            TextEditEnd(this, e);
                        }
                        break;

                    // A GroupSelected handler is skipped for id 0, which falls to the else branch.
                    // That branch raises GroupDeselected only when the id is 0, so a nonzero id
                    // with no GroupSelected handler raises nothing.
                    case (AnnotationType.GroupSelected):
                        if (GroupSelected != null && SequenceNumber != 0)
                        {
                            GroupSelectedEventArgs e = new GroupSelectedEventArgs();
                            e.Group = null;


                            Layer l = Layers.FindLayerID(Layer);
                            e.Group = l.Groups.FindGroupID(SequenceNumber);
                            GroupSelected(this, e);
                        }
                        else
                        {
                            if (GroupDeselected != null && SequenceNumber == 0)
                            {
                                EventArgs e = new EventArgs();
                                GroupDeselected(this, e);
                            }
                        }
                        break;
                }
            }
        }

        /// <summary>
        /// Password starts as an empty string, so the worker gets "" back when no handler is
        /// attached or the handler leaves LayerPassword unchanged.
        /// </summary>
        private void OnGetLayerPassword(
            IntPtr instance,
            string LayerName,
            ref string Password
            )
        {
            Password = "";
            if (RequestLayerPassword != null)
            {
                GetLayerPasswordEventArgs e = new GetLayerPasswordEventArgs();
                e.LayerName = LayerName;
                e.LayerPassword = "";
                RequestLayerPassword(this, e);
                // The handler's answer is copied into the ref parameter, which is how the value
                // reaches the worker.
                Password = e.LayerPassword;
            }
        }

        /// <summary>
        /// Copies the worker's device context, rectangle, and UserLong into the event arguments
        /// unchanged; LayerHandle and SequenceNumber are resolved through the mirror.
        /// </summary>
        private void OnUserDraw(
            IntPtr instance,
            int hdc,
            int X,
            int Y,
            int Width,
            int Height,
            int LayerHandle,
            int SequenceNumber,
            int UserLong
            )
        {
            if (UserDraw != null)
            {
                UserDrawEventArgs e = new UserDrawEventArgs();
                e.HandleDeviceContext = hdc;
                e.X = X;
                e.Y = Y;
                e.Width = Width;
                e.Height = Height;
                e.Layer = Layers.FindLayerID(LayerHandle);
                e.Element = e.Layer.Elements.FindElementID(SequenceNumber);
                e.UserLong = UserLong;
                UserDraw(this, e);
            }
        }


        /// <summary>
        /// Raised with empty arguments; the callback passes nothing but the instance pointer.
        /// </summary>
        private void OnStamping(
            IntPtr instance
            )
        {
            if (Stamping != null)
            {
                EventArgs e = new EventArgs();
                Stamping(this, e);
            }
        }

        /// <summary>
        /// Checks only the refuse-events flag, not connected, so layer changes are reported even
        /// before ClientWindow is set.
        /// </summary>
        internal void OnCurrentLayerChange(
            IntPtr Instance,
            int LayerHandle
            )
        {
            bool eventsRefused;
            WorkerImports.WrkrGetIsRefuseEvents(NotateId, out eventsRefused);
            if (eventsRefused == false && CurrentLayerChange != null)
            {
                CurrentLayerChangeEventArgs e = new CurrentLayerChangeEventArgs();
                e.Layer = Layers.FindLayerID(LayerHandle);
                CurrentLayerChange(this, e);
            }
        }

        /// <summary>
        /// Attribute is cast directly to NotateTrait, so an unknown code arrives as an unnamed enum
        /// value rather than failing.
        /// </summary>
        private void OnItemChanged(
            IntPtr instance,
            int LayerHandle,
            int SequenceNumber,
            int Attribute
            )
        {
            if (ItemChanged != null)
            {
                ItemChangedEventArgs e = new ItemChangedEventArgs();
                e.Layer = Layers.FindLayerID(LayerHandle);
                e.Element = e.Layer.Elements.FindElementID(SequenceNumber);
                e.Attribute = (NotateTrait)Attribute;
                ItemChanged(this, e);
            }
        }

        /// <summary>
        /// The group is added to the mirror here only when a UserGroupCreated handler is attached;
        /// without one, this callback does nothing.
        /// </summary>
        private void OnUserGroupCreated(
            IntPtr instance,
            int LayerHandle,
            int GroupId
            )
        {
            if (UserGroupCreated != null)
            {
                UserGroupCreatedEventArgs e = new UserGroupCreatedEventArgs();
                e.Layer = Layers.FindLayerID(LayerHandle);
                e.Group = e.Layer.Groups.FindGroupID(GroupId);
                // A group the mirror doesn't know yet is built with handle, layer id and group id,
                // then looked up again, so e.Group is the instance held by the collection.
                if (e.Group == null)
                {
                    Group g = new Group();
                    g.SetNotateID(NotateId);
                    g.SetLayerID(LayerHandle);
                    g.SetGroupID(GroupId);
                    e.Layer.Groups.AddInternal(g);
                    e.Group = e.Layer.Groups.FindGroupID(GroupId);
                }
                UserGroupCreated(this, e);
            }
        }


        /// <summary>
        /// The group is looked up before the handler runs and is not removed from the mirror by
        /// this callback.
        /// </summary>
        private void OnUserGroupDestroyed(
            IntPtr instance,
            int LayerHandle,
            int GroupId
            )
        {
            if (UserGroupDestroyed != null)
            {
                UserGroupDestroyedEventArgs e = new UserGroupDestroyedEventArgs();
                e.Layer = Layers.FindLayerID(LayerHandle);
                e.Group = e.Layer.Groups.FindGroupID(GroupId);
                UserGroupDestroyed(this, e);
            }
        }


        /// <summary>
        /// Menu and Tool are cast to their enums; TopMenuId, SubMenuId and the two user values pass
        /// through as given.
        /// </summary>
        private void OnMenuSelect(
            IntPtr instance,
            int Menu,
            int Tool,
            int TopMenuId,
            int SubMenuId,
            int User1,
            int User2,
            int LayerHandle,
            int SequenceNumber
            )
        {
            if (MenuSelect != null)
            {
                MenuEventArgs e = new MenuEventArgs();
                e.Menu = (MenuType)Menu;
                e.Tool = (AnnotationTool)Tool;
                e.TopMenuId = TopMenuId;
                e.SubMenuId = SubMenuId;
                e.User1 = User1;
                e.User2 = User2;
                // Layer and element are resolved only for the context menu; for any other menu
                // type both are set to null.
                if (e.Menu == MenuType.Context)
                {
                    e.Layer = Layers.FindLayerID(LayerHandle);
                    e.Element = e.Layer.Elements.FindElementID(SequenceNumber);
                }
                else
                {
                    e.Layer = null;
                    e.Element = null;
                }
                MenuSelect(this, e);
            }
        }


        /// <summary>
        /// Reports the chosen tool together with the layer resolved from LayerHandle.
        /// </summary>
        private void OnToolbarSelect(
            IntPtr instance,
            int Tool,
            int LayerHandle
            )
        {
            if (ToolbarSelect != null)
            {
                ToolbarEventArgs e = new ToolbarEventArgs();
                e.Tool = (AnnotationTool)Tool;
                e.Layer = Layers.FindLayerID(LayerHandle);
                ToolbarSelect(this, e);
            }
        }


        /// <summary>
        /// Resolves the restored layer through the mirror and passes it to the handler.
        /// </summary>
        private void OnLayerRestored(
            int Instance,
            int LayerHandle
            )
        {
            if (LayerRestored != null)
            {
                LayerRestoredEventArgs e = new LayerRestoredEventArgs();
                e.Layer = Layers.FindLayerID(LayerHandle);
                LayerRestored(this, e);
            }
        }


        /// <summary>
        /// The dropped data arrives as a string and is passed on without changes.
        /// </summary>
        private void OnDropped(
            IntPtr instance,
            string DroppedData
            )
        {
            if (Dropped != null)
            {
                DroppedEventArgs e = new DroppedEventArgs();
                e.DroppedData = DroppedData;
                Dropped(this, e);
            }
        }
        /// <summary>
        /// Converts a double position to integer coordinates through the handler. With no handler,
        /// the ref values go back unchanged.
        /// </summary>
        private void OnMappingInput(
            IntPtr instance,
            double X,
            double Y,
            ref int NewX,
            ref int NewY
            )
        {
            if (MappingInput != null)
            {
                MappingInputEventArgs e = new MappingInputEventArgs();
                e.X = X;
                e.Y = Y;
                // The outgoing values are seeded from the incoming ref values, so a handler that
                // sets only NewX still returns the original NewY.
                e.NewX = NewX;
                e.NewY = NewY;

                MappingInput(this, e);

                // Copying back is what returns the handler's mapping to the worker.
                NewX = e.NewX;
                NewY = e.NewY;
            }
        }


        /// <summary>
        /// The reverse of OnMappingInput: integer coordinates in, double coordinates out, using the
        /// same seed-then-copy-back steps.
        /// </summary>
        private void OnMappingOutput(
            IntPtr instance,
            int X,
            int Y,
            [In, Out] ref double NewX,
            [In, Out] ref double NewY
            )
        {
            if (MappingOutput != null)
            {
                MappingOutputEventArgs e = new MappingOutputEventArgs();
                e.X = X;
                e.Y = Y;
                e.NewX = NewX;
                e.NewY = NewY;

                MappingOutput(this, e);

                NewX = e.NewX;
                NewY = e.NewY;
            }
        }

        /// <summary>
        /// Raised with empty arguments when the worker reports that the toolbar closed.
        /// </summary>
        private void OnToolbarClose(
            IntPtr instance
            )
        {
            if (ToolbarClose != null)
            {
                EventArgs e = new EventArgs();
                ToolbarClose(this, e);
            }
        }

        /// <summary>
        /// Passes the worker's handle value through as an IntPtr.
        /// </summary>
        private void OnToolbarOpen(
            IntPtr instance,
            IntPtr Handle
            )
        {
            if (ToolbarOpen != null)
            {
                ToolbarOpenEventArgs e = new ToolbarOpenEventArgs();
                e.Handle = Handle;
                ToolbarOpen(this, e);
            }
        }

        /// <summary>
        /// Dedicated callback for the annotations-changed notification; OnRunMode raises the same
        /// event from its own case.
        /// </summary>
        private void OnAnnotationsChanged(
            IntPtr instance
            )
        {
            if (AnnotationsChanged != null)
            {
                AnnotationsChangedEventArgs e = new AnnotationsChangedEventArgs();
                AnnotationsChanged(this, e);
            }
        }

        /// <summary>
        /// Turns a worker element kind into the matching managed tool class and adds it to the
        /// layer's element list, using Data as the element id. Each case runs the same steps: set
        /// handle, layer id and element id, point the parent at the layer's Elements, then add.
        /// </summary>
        internal void CreateAnElement(
            int AnnType,
            Layer AnnEventCurrentLayer,
            int Data
            )
        {
            // AnnType is cast to AnnotationType; a value with no case falls through the switch and
            // nothing is added.
            switch ((AnnotationType)AnnType)
            {
                case AnnotationType.Text:
                    TextTool textCreated = new TextTool();
                    textCreated.SetNotateID(NotateId);
                    textCreated.SetLayerID(AnnEventCurrentLayer.LayerID);
                    textCreated.SetElementID(Data);
                    // The parent is set before AddInternal, so the element already refers to its
                    // collection when it is added.
                    textCreated.SetParent(AnnEventCurrentLayer.Elements);
                    AnnEventCurrentLayer.Elements.AddInternal(textCreated);
                    break;

                case AnnotationType.Rectangle:
                    RectangleTool rectangleCreated = new RectangleTool();
                    rectangleCreated.SetNotateID(NotateId);
                    rectangleCreated.SetLayerID(AnnEventCurrentLayer.LayerID);
                    rectangleCreated.SetElementID(Data);
                    rectangleCreated.SetParent(AnnEventCurrentLayer.Elements);
                    AnnEventCurrentLayer.Elements.AddInternal(rectangleCreated);
                    break;

                case AnnotationType.Ellipse:
                    EllipseTool ellipseCreated = new EllipseTool();
                    ellipseCreated.SetNotateID(NotateId);
                    ellipseCreated.SetLayerID(AnnEventCurrentLayer.LayerID);
                    ellipseCreated.SetElementID(Data);
                    ellipseCreated.SetParent(AnnEventCurrentLayer.Elements);
                    AnnEventCurrentLayer.Elements.AddInternal(ellipseCreated);
                    break;

                case AnnotationType.Polygon:
                    PolygonTool polygonCreated = new PolygonTool();
                    polygonCreated.SetNotateID(NotateId);
                    polygonCreated.SetLayerID(AnnEventCurrentLayer.LayerID);
                    polygonCreated.SetElementID(Data);
                    polygonCreated.SetParent(AnnEventCurrentLayer.Elements);
                    AnnEventCurrentLayer.Elements.AddInternal(polygonCreated);
                    break;

                case AnnotationType.Polyline:
                    PolyLineTool polylineCreated = new PolyLineTool();
                    polylineCreated.SetNotateID(NotateId);
                    polylineCreated.SetLayerID(AnnEventCurrentLayer.LayerID);
                    polylineCreated.SetElementID(Data);
                    polylineCreated.SetParent(AnnEventCurrentLayer.Elements);
                    AnnEventCurrentLayer.Elements.AddInternal(polylineCreated);
                    break;

                case AnnotationType.Line:
                    LineTool lineCreated = new LineTool();
                    lineCreated.SetNotateID(NotateId);
                    lineCreated.SetLayerID(AnnEventCurrentLayer.LayerID);
                    lineCreated.SetElementID(Data);
                    lineCreated.SetParent(AnnEventCurrentLayer.Elements);
                    AnnEventCurrentLayer.Elements.AddInternal(lineCreated);
                    break;

                case AnnotationType.Arbitrary:
                    FreeHandTool arbitraryCreated = new FreeHandTool();
                    arbitraryCreated.SetNotateID(NotateId);
                    arbitraryCreated.SetLayerID(AnnEventCurrentLayer.LayerID);
                    arbitraryCreated.SetElementID(Data);
                    arbitraryCreated.SetParent(AnnEventCurrentLayer.Elements);
                    AnnEventCurrentLayer.Elements.AddInternal(arbitraryCreated);
                    break;

                case AnnotationType.Stamp:
                    StampTool stampCreated = new StampTool();
                    stampCreated.SetNotateID(NotateId);
                    stampCreated.SetLayerID(AnnEventCurrentLayer.LayerID);
                    stampCreated.SetElementID(Data);
                    stampCreated.SetParent(AnnEventCurrentLayer.Elements);
                    AnnEventCurrentLayer.Elements.AddInternal(stampCreated);
                    break;

                case AnnotationType.Image:
                    ImageTool imageCreated = new ImageTool();
                    imageCreated.SetNotateID(NotateId);
                    imageCreated.SetLayerID(AnnEventCurrentLayer.LayerID);
                    imageCreated.SetElementID(Data);
                    imageCreated.SetParent(AnnEventCurrentLayer.Elements);
                    AnnEventCurrentLayer.Elements.AddInternal(imageCreated);
                    break;

                case AnnotationType.Button:
                    ButtonTool buttonCreated = new ButtonTool();
                    buttonCreated.SetNotateID(NotateId);
                    buttonCreated.SetLayerID(AnnEventCurrentLayer.LayerID);
                    buttonCreated.SetElementID(Data);
                    buttonCreated.SetParent(AnnEventCurrentLayer.Elements);
                    AnnEventCurrentLayer.Elements.AddInternal(buttonCreated);
                    break;

                case AnnotationType.Ruler:
                    RulerTool rulerCreated = new RulerTool();
                    rulerCreated.SetNotateID(NotateId);
                    rulerCreated.SetLayerID(AnnEventCurrentLayer.LayerID);
                    rulerCreated.SetElementID(Data);
                    rulerCreated.SetParent(AnnEventCurrentLayer.Elements);
                    AnnEventCurrentLayer.Elements.AddInternal(rulerCreated);
                    break;

                case AnnotationType.Protractor:
                    ProtractorTool protractorCreated = new ProtractorTool();
                    protractorCreated.SetNotateID(NotateId);
                    protractorCreated.SetLayerID(AnnEventCurrentLayer.LayerID);
                    protractorCreated.SetElementID(Data);
                    protractorCreated.SetParent(AnnEventCurrentLayer.Elements);
                    AnnEventCurrentLayer.Elements.AddInternal(protractorCreated);
                    break;

                case AnnotationType.BlockHighlight:
                    BlockHighlightTool blockCreated = new BlockHighlightTool();
                    blockCreated.SetNotateID(NotateId);
                    blockCreated.SetLayerID(AnnEventCurrentLayer.LayerID);
                    blockCreated.SetElementID(Data);
                    blockCreated.SetParent(AnnEventCurrentLayer.Elements);
                    AnnEventCurrentLayer.Elements.AddInternal(blockCreated);
                    break;

                case AnnotationType.Note:
                    NoteTool noteCreated = new NoteTool();
                    noteCreated.SetNotateID(NotateId);
                    noteCreated.SetLayerID(AnnEventCurrentLayer.LayerID);
                    noteCreated.SetElementID(Data);
                    noteCreated.SetParent(AnnEventCurrentLayer.Elements);
                    AnnEventCurrentLayer.Elements.AddInternal(noteCreated);
                    break;
            }
        }


        /// <summary>
        /// Reads and writes the worker's debug switch for this handle. Like the other property
        /// wrappers, it sends any nonzero return code to ErrorHandler and then returns the out
        /// value anyway.
        /// </summary>
        [
        Browsable(false),
        DesignerSerializationVisibility(DesignerSerializationVisibility.Hidden)
        ]
        public bool Debug
        {
            get
            {
                int ReturnError = 0;
                bool Temp;
                ReturnError = WorkerImports.WrkrGetDebug(NotateId, out Temp);
                if (ReturnError != 0)
                {
                    ErrorHandler.HandleNotateError(ReturnError);
                }
                return Temp;
            }

            set
            {
                int ReturnError = WorkerImports.WrkrSetDebug(NotateId, value);
                if (ReturnError != 0)
                {
                    ErrorHandler.HandleNotateError(ReturnError);
                }
            }
        }

        /// <summary>
        /// Gets or sets the worker's debug log path as a string, with the same error routing.
        /// </summary>
        [
        Browsable(false),
        DesignerSerializationVisibility(DesignerSerializationVisibility.Hidden)
        ]
        public string DebugLogFile
        {
            get
            {
                int ReturnError = 0;
                string Temp = "";
                ReturnError = WorkerImports.WrkrGetDebugLogFile(NotateId, out Temp);
                if (ReturnError != 0)
                {
                    ErrorHandler.HandleNotateError(ReturnError);
                }
                return Temp;
            }

            set
            {
                int ReturnError = 0;
                ReturnError = WorkerImports.WrkrSetDebugLogFile(NotateId, value);
                if (ReturnError != 0)
                {
                    ErrorHandler.HandleNotateError(ReturnError);
                }
            }
        }

        /// <summary>
        /// Uses the same worker getter and setter as DebugErrorLevel. The two properties differ
        /// only in which enum the integer is cast to, so setting one changes what the other reads.
        /// </summary>
        [
        Obsolete("Please use DebugErrorLevel instead"),
        Browsable(false),
        DesignerSerializationVisibility(DesignerSerializationVisibility.Hidden)
        ]
        public ErrorLevelInfo ErrorLevel
        {
            get
            {
                int ReturnError, Temp;

                ReturnError = WorkerImports.WrkrGetErrorLevel(NotateId, out Temp);
                if (ReturnError != 0)
                {
                    ErrorHandler.HandleNotateError(ReturnError);
                }
                return (ErrorLevelInfo)Temp;
            }

            set
            {
                int ReturnError
                    = WorkerImports.WrkrSetErrorLevel(NotateId, (int)value);
                if (ReturnError != 0)
                {
                    ErrorHandler.HandleNotateError(ReturnError);
                }
            }
        }

        /// <summary>
        /// Reads and writes the same worker error level as ErrorLevel, cast to DebugErrorLevelInfo.
        /// </summary>
        [
        Browsable(false),
        DesignerSerializationVisibility(DesignerSerializationVisibility.Hidden)
        ]
        public DebugErrorLevelInfo DebugErrorLevel
        {
            get
            {
                int ReturnError, Temp;

                ReturnError = WorkerImports.WrkrGetErrorLevel(NotateId, out Temp);
                if (ReturnError != 0)
                {
                    ErrorHandler.HandleNotateError(ReturnError);
                }
                return (DebugErrorLevelInfo)Temp;
            }

            set
            {
                int ReturnError
                    = WorkerImports.WrkrSetErrorLevel(NotateId, (int)value);
                if (ReturnError != 0)
                {
                    ErrorHandler.HandleNotateError(ReturnError);
                }
            }
        }

        /// <summary>
        /// The getter returns IntPtr.Zero every time, whatever handle was set; the setter is what
        /// matters.
        /// </summary>
        [
        DesignerSerializationVisibility(DesignerSerializationVisibility.Hidden),
        Browsable(false)
        ]
        public IntPtr ClientWindow
        {
            get
            {
                return IntPtr.Zero;
            }

            set
            {
                // Any nonzero handle connects, and zero disconnects. The flag is updated before
                // the worker call, and the worker's return code is not checked.
                connected = true;
                if ((int)value == 0) connected = false;
                WorkerImports.WrkrSetClientWindow(NotateId, (int)value);
            }
        }


        /// <summary>
        /// Reads the worker's instance handle. The 0 passed as the third argument is fixed, and the
        /// return code is not routed to ErrorHandler.
        /// </summary>
        public IntPtr InstanceHandle
        {
            get
            {
                int ReturnError = 0;
                IntPtr Temp = IntPtr.Zero;
                ReturnError = WorkerImports.WrkrGetInstanceHandle(
                    NotateId, out Temp, 0);
                return Temp;
            }
        }

        /// <summary>
        /// Gets or sets the worker's paint switch through WrkrGetAllowPaint and WrkrSetAllowPaint.
        /// </summary>
        [
        Browsable(true),
        DescriptionAttribute("Inidciates whether annotations are painted and rendered to the display"),
        CategoryAttribute("NotateXpress")
        ]
        public bool AllowPaint
        {
            get
            {
                int ReturnError = 0;
                bool Temp;
                ReturnError = WorkerImports.WrkrGetAllowPaint(NotateId, out Temp);
                if (ReturnError != 0)
                {
                    ErrorHandler.HandleNotateError(ReturnError);
                }
                return Temp;
            }

            set
            {
                int ReturnError = WorkerImports.WrkrSetAllowPaint(NotateId, value);
                if (ReturnError != 0)
                {
                    ErrorHandler.HandleNotateError(ReturnError);
                }
            }
        }

        /// <summary>
        /// Gets or sets the worker's update flag for this handle.
        /// </summary>
        [
        Browsable(false),
        DesignerSerializationVisibility(DesignerSerializationVisibility.Hidden)
        ]
        public bool Update
        {
            get
            {
                int ReturnError = 0;
                bool Temp;
                ReturnError = WorkerImports.WrkrGetUpdate(NotateId, out Temp);
                if (ReturnError != 0)
                {
                    ErrorHandler.HandleNotateError(ReturnError);
                }
                return Temp;
            }

            set
            {
                int ReturnError = WorkerImports.WrkrSetUpdate(NotateId, value);
                if (ReturnError != 0)
                {
                    ErrorHandler.HandleNotateError(ReturnError);
                }
            }
        }

        /// <summary>
        /// Most of the properties below store their values as worker default attributes: a
        /// NotateTrait key with a 64-bit value. Each getter casts that long back to the property's
        /// type, and each setter widens the value on the way in.
        /// </summary>
        [
        Browsable(true),
        DescriptionAttribute("Inidciates whether the annotations are in interactive mode or edit mode."),
        CategoryAttribute("NotateXpress")
        ]
        public AnnotationMode InteractMode
        {
            get
            {
                int ReturnError = 0;
                long Temp;
                // The long read here is cast straight to AnnotationMode, so an unknown value comes
                // back as an unnamed enum member.
                ReturnError = WorkerImports.WrkrGetDefaultAttribute(NotateId,
                    (int)NotateTrait.InteractMode, out Temp);
                if (ReturnError != 0)
                {
                    ErrorHandler.HandleNotateError(ReturnError);
                }
                return (AnnotationMode)Temp;
            }

            set
            {
                int ReturnError = WorkerImports.WrkrSetDefaultAttribute(NotateId,
                    (int)NotateTrait.InteractMode, (int)value);
                if (ReturnError != 0)
                {
                    ErrorHandler.HandleNotateError(ReturnError);
                }
            }
        }

        /// <summary>
        /// Same default-attribute pattern, keyed by the FontScaling trait.
        /// </summary>
        [
        Browsable(true),
        DescriptionAttribute("Inidciates how a font is scaled relative to an image’s vertical resolution"),
        CategoryAttribute("NotateXpress")
        ]
        public FontScaling FontScaling
        {
            get
            {
                int ReturnError = 0;
                long Temp;
                ReturnError = WorkerImports.WrkrGetDefaultAttribute(NotateId,
                    (int)NotateTrait.FontScaling, out Temp);
                if (ReturnError != 0)
                {
                    ErrorHandler.HandleNotateError(ReturnError);
                }
                return (FontScaling)Temp;
            }

            set
            {
                int ReturnError = WorkerImports.WrkrSetDefaultAttribute(NotateId,
                    (int)NotateTrait.FontScaling, (int)value);
                if (ReturnError != 0)
                {
                    ErrorHandler.HandleNotateError(ReturnError);
                }
            }
        }

        [
        Browsable(true),
        DescriptionAttribute("Inidciates how all lines are scaled relative to an image’s vertical resolution."),
        CategoryAttribute("NotateXpress")
        ]
        public LineScaling LineScaling
        {
            get
            {
                int ReturnError = 0;
                long Temp;
                ReturnError = WorkerImports.WrkrGetDefaultAttribute(NotateId,
                    (int)NotateTrait.LineScaling, out Temp);
                if (ReturnError != 0)
                {
                    ErrorHandler.HandleNotateError(ReturnError);
                }
                return (LineScaling)Temp;
            }

            set
            {
                int ReturnError = WorkerImports.WrkrSetDefaultAttribute(NotateId,
                    (int)NotateTrait.LineScaling, (int)value);
                if (ReturnError != 0)
                {
                    ErrorHandler.HandleNotateError(ReturnError);
                }
            }
        }

        /// <summary>
        /// Booleans travel as 64-bit integers, converted by HelperNX.Int642Bool and Bool2Int64.
        /// </summary>
        [
        Browsable(true),
        DescriptionAttribute("Inidciates whether annotations are loaded from a Tiff file"),
        CategoryAttribute("NotateXpress")
        ]
        public bool ImagXpressLoad
        {
            get
            {
                int ReturnError = 0;
                long Temp;
                ReturnError = WorkerImports.WrkrGetDefaultAttribute(NotateId,
                    (int)NotateTrait.ImagXpressLoad, out Temp);
                if (ReturnError != 0)
                {
                    ErrorHandler.HandleNotateError(ReturnError);
                }
                // Conversion happens in HelperNX, so its rule for which integers count as true
                // applies to all of these boolean properties.
                return HelperNX.Int642Bool(Temp);
            }

            set
            {
                int ReturnError = WorkerImports.WrkrSetDefaultAttribute(NotateId,
                    (int)NotateTrait.ImagXpressLoad, HelperNX.Bool2Int64(value));
                if (ReturnError != 0)
                {
                    ErrorHandler.HandleNotateError(ReturnError);
                }
            }
        }

        [
        Browsable(true),
        DescriptionAttribute("Inidciates whether annotations are saved into a Tiff file"),
        CategoryAttribute("NotateXpress")
        ]
        public bool ImagXpressSave
        {
            get
            {
                int ReturnError = 0;
                long Temp;
                ReturnError = WorkerImports.WrkrGetDefaultAttribute(NotateId,
                    (int)NotateTrait.ImagXpressSave, out Temp);
                if (ReturnError != 0)
                {
                    ErrorHandler.HandleNotateError(ReturnError);
                }
                return HelperNX.Int642Bool(Temp);
            }

            set
            {
                int ReturnError = WorkerImports.WrkrSetDefaultAttribute(NotateId,
                    (int)NotateTrait.ImagXpressSave, HelperNX.Bool2Int64(value));
                if (ReturnError != 0)
                {
                    ErrorHandler.HandleNotateError(ReturnError);
                }
            }
        }

        [
        Browsable(true),
        DescriptionAttribute("Inidciates whether the TextTool uses a standard Multi-line edit control to edit text."),
        CategoryAttribute("NotateXpress")
        ]
        public bool MultiLineEdit
        {
            get
            {
                int ReturnError = 0;
                long Temp;
                ReturnError = WorkerImports.WrkrGetDefaultAttribute(NotateId,
                    (int)NotateTrait.MultiLineEdit, out Temp);
                if (ReturnError != 0)
                {
                    ErrorHandler.HandleNotateError(ReturnError);
                }
                return HelperNX.Int642Bool(Temp);
            }

            set
            {
                int ReturnError = WorkerImports.WrkrSetDefaultAttribute(NotateId,
                    (int)NotateTrait.MultiLineEdit, HelperNX.Bool2Int64(value));
                if (ReturnError != 0)
                {
                    ErrorHandler.HandleNotateError(ReturnError);
                }
            }
        }
        /// <summary>
        /// Stored under the RulerXdpi trait; RecalibrateYdpi uses RulerYdpi. The long is narrowed
        /// to int on the way out.
        /// </summary>
        [
        Browsable(true),
        DescriptionAttribute("Inidciates the x DPI if the user should need to scale the ruler."),
        CategoryAttribute("NotateXpress")
        ]
        public int RecalibrateXdpi
        {
            get
            {
                int ReturnError = 0;
                long Temp;
                ReturnError = WorkerImports.WrkrGetDefaultAttribute(NotateId,
                    (int)NotateTrait.RulerXdpi, out Temp);
                if (ReturnError != 0)
                {
                    ErrorHandler.HandleNotateError(ReturnError);
                }
                return (int)Temp;
            }

            set
            {
                int ReturnError = WorkerImports.WrkrSetDefaultAttribute(NotateId,
                    (int)NotateTrait.RulerXdpi, value);
                if (ReturnError != 0)
                {
                    ErrorHandler.HandleNotateError(ReturnError);
                }
            }
        }

        [
        Browsable(true),
        DescriptionAttribute("Inidciates the x dpi if the user should need to scale the ruler."),
        CategoryAttribute("NotateXpress")
        ]
        public int RecalibrateYdpi
        {
            get
            {
                int ReturnError = 0;
                long Temp;
                ReturnError = WorkerImports.WrkrGetDefaultAttribute(NotateId,
                    (int)NotateTrait.RulerYdpi, out Temp);
                if (ReturnError != 0)
                {
                    ErrorHandler.HandleNotateError(ReturnError);
                }
                return (int)Temp;
            }

            set
            {
                int ReturnError = WorkerImports.WrkrSetDefaultAttribute(NotateId,
                    (int)NotateTrait.RulerYdpi, value);
                if (ReturnError != 0)
                {
                    ErrorHandler.HandleNotateError(ReturnError);
                }
            }
        }

        /// <summary>
        /// The handle is stored as a 64-bit attribute: ToInt64 on the way in and an IntPtr cast on
        /// the way out, which round-trips the full pointer width.
        /// </summary>
        [
        Browsable(false),
        DesignerSerializationVisibility(DesignerSerializationVisibility.Hidden)
        ]
        public IntPtr NoteIcon
        {
            get
            {
                int ReturnError = 0;
                long Temp;
                ReturnError = WorkerImports.WrkrGetDefaultAttribute(NotateId,
                    (int)NotateTrait.NoteIcon, out Temp);
                if (ReturnError != 0)
                {
                    ErrorHandler.HandleNotateError(ReturnError);
                }
                return (IntPtr)Temp;
            }

            set
            {
                int ReturnError = WorkerImports.WrkrSetDefaultAttribute(NotateId,
                    (int)NotateTrait.NoteIcon, value.ToInt64());
                if (ReturnError != 0)
                {
                    ErrorHandler.HandleNotateError(ReturnError);
                }
            }
        }

        /// <summary>
        /// ToolTipTimeEdit and ToolTipTimeInteractive are separate traits, so each mode keeps its
        /// own value.
        /// </summary>
        [
        Browsable(true),
        DescriptionAttribute("Inidciates the amount of time a ToolTip window remains visible if the pointer is stationary within a tool's bounding rectangle in Edit mode."),
        CategoryAttribute("NotateXpress")
        ]
        public int ToolTipTimeEdit
        {
            get
            {
                int ReturnError = 0;
                long Temp;
                ReturnError = WorkerImports.WrkrGetDefaultAttribute(NotateId,
                    (int)NotateTrait.ToolTipTimeEdit, out Temp);
                if (ReturnError != 0)
                {
                    ErrorHandler.HandleNotateError(ReturnError);
                }
                return (int)Temp;
            }

            set
            {
                int ReturnError = WorkerImports.WrkrSetDefaultAttribute(NotateId,
                    (int)NotateTrait.ToolTipTimeEdit, value);
                if (ReturnError != 0)
                {
                    ErrorHandler.HandleNotateError(ReturnError);
                }
            }
        }

        [
        Browsable(true),
        DescriptionAttribute("Inidciates the amount of time a ToolTip window remains visible if the pointer is stationary within a tool's bounding rectangle in Interactive mode."),
        CategoryAttribute("NotateXpress")
        ]
        public int ToolTipTimeInteractive
        {
            get
            {
                int ReturnError = 0;
                long Temp;
                ReturnError = WorkerImports.WrkrGetDefaultAttribute(NotateId,
                    (int)NotateTrait.ToolTipTimeInteractive, out Temp);
                if (ReturnError != 0)
                {
                    ErrorHandler.HandleNotateError(ReturnError);
                }
                return (int)Temp;
            }

            set
            {
                int ReturnError = WorkerImports.WrkrSetDefaultAttribute(NotateId,
                    (int)NotateTrait.ToolTipTimeInteractive, value);
                if (ReturnError != 0)
                {
                    ErrorHandler.HandleNotateError(ReturnError);
                }
            }
        }

        /// <summary>
        /// Hidden from the property grid but otherwise stored like the other boolean default
        /// attributes.
        /// </summary>
        [
        Browsable(false),
        DesignerSerializationVisibility(DesignerSerializationVisibility.Hidden),
        CategoryAttribute("NotateXpress"),
        DescriptionAttribute("Inidciates whether tarrows should be shown on the TextTool when there is more text than what can be displayed.")
        ]
        public bool TextToolArrows
        {
            get
            {
                int ReturnError = 0;
                long Temp;
                ReturnError = WorkerImports.WrkrGetDefaultAttribute(NotateId,
                    (int)NotateTrait.TextToolArrows, out Temp);
                if (ReturnError != 0)
                {
                    ErrorHandler.HandleNotateError(ReturnError);
                }
                return HelperNX.Int642Bool(Temp);
            }

            set
            {
                int ReturnError = WorkerImports.WrkrSetDefaultAttribute(NotateId,
                    (int)NotateTrait.TextToolArrows, HelperNX.Bool2Int64(value));
                if (ReturnError != 0)
                {
                    ErrorHandler.HandleNotateError(ReturnError);
                }
            }
        }

        /// <summary>
        /// Read-only: the collection is created in Initialize, and OnLayersCollection refills it in
        /// place.
        /// </summary>
        [
        Browsable(false),
        DesignerSerializationVisibility(DesignerSerializationVisibility.Hidden)
        ]
        public LayerCollection Layers
        {
            get
            {
                return lclLayers;
            }
        }

        /// <summary>
        /// Assigning a new object also gives it the current handle, so it forwards to the same
        /// worker as the one it replaces.
        /// </summary>
        [
        Browsable(false),
        DesignerSerializationVisibility(DesignerSerializationVisibility.Hidden)
        ]
        public ToolbarDefaults ToolbarDefaults
        {
            get
            {
                return lclToolbarDefaults;
            }

            set
            {
                lclToolbarDefaults = value;
                lclToolbarDefaults.SetNotateID(NotateId);
            }
        }

        /// <summary>
        /// The current page number is kept as the CurrentPageNbr default attribute, narrowed to int
        /// when read.
        /// </summary>
        [
        Browsable(false),
        DesignerSerializationVisibility(DesignerSerializationVisibility.Hidden)
        ]
        public int PageNumber
        {
            get
            {
                int ReturnError = 0;
                long Temp;
                ReturnError = WorkerImports.WrkrGetDefaultAttribute(NotateId,
                    (int)NotateTrait.CurrentPageNbr, out Temp);
                if (ReturnError != 0)
                {
                    ErrorHandler.HandleNotateError(ReturnError);
                }
                return (int)Temp;
            }

            set
            {
                int ReturnError = WorkerImports.WrkrSetDefaultAttribute(NotateId,
                    (int)NotateTrait.CurrentPageNbr, value);
                if (ReturnError != 0)
                {
                    ErrorHandler.HandleNotateError(ReturnError);
                }
            }
        }



        /// <summary>
        /// Shows the about dialog modally and disposes the form once it closes.
        /// </summary>
        public void AboutBox()
        {
            Common.Net.AboutBox frmCommonAboutBox = new Common.Net.AboutBox();
            frmCommonAboutBox.ShowDialog();
            frmCommonAboutBox.Dispose();
        }


        /// <summary>
        /// Passes width and height to the worker unchanged; GetImageMappingDimensions reads them
        /// back through out parameters.
        /// </summary>
        public void SetImageMappingDimensions(
            int width,
            int height
            )
        {
            int ReturnError = WorkerImports.WrkrSetImageMappingDimensions(
                NotateId, width, height);
            if (ReturnError != 0)
            {
                ErrorHandler.HandleNotateError(ReturnError);
            }
        }

        public void GetImageMappingDimensions(
            out int width,
            out int height
            )
        {
            int ReturnError = WorkerImports.WrkrGetImageMappingDimensions(
                NotateId, out width, out height);
            if (ReturnError != 0)
            {
                ErrorHandler.HandleNotateError(ReturnError);
            }
        }

        /// <summary>
        /// The flag goes to the worker as an Int32 through HelperNX.Bool2Int32, and
        /// GetUseCursorType converts it back with Int322Bool.
        /// </summary>
        public void SetUseCursorType(
            CursorSelection cursorType,
            bool use
            )
        {
            int ReturnError = WorkerImports.WrkrSetUseCursorType(NotateId,
                (int)cursorType, HelperNX.Bool2Int32(use));
            if (ReturnError != 0)
            {
                ErrorHandler.HandleNotateError(ReturnError);
            }
        }

        public bool GetUseCursorType(
            CursorSelection cursorType
            )
        {
            int ReturnError, Temp;
            ReturnError = WorkerImports.WrkrGetUseCursorType(NotateId,
                (int)cursorType, out Temp);
            if (ReturnError != 0)
            {
                ErrorHandler.HandleNotateError(ReturnError);
            }
            return HelperNX.Int322Bool(Temp);
        }

        /// <summary>
        /// The custom cursor handle is narrowed to int for the worker, and GetUseCustomCursorType
        /// widens the int back to an IntPtr.
        /// </summary>
        public void SetUseCustomCursorType(
            CursorSelection cursorType,
            AnnotationTool tool,
            IntPtr customCursor
            )
        {
            int ReturnError = WorkerImports.WrkrSetUseCustomCursorType(
                NotateId, (int)cursorType, (int)tool, (int)customCursor);
            if (ReturnError != 0)
            {
                ErrorHandler.HandleNotateError(ReturnError);
            }
        }

        public IntPtr GetUseCustomCursorType(
            CursorSelection cursorType,
            AnnotationTool tool
            )
        {
            int ReturnError, Temp;
            ReturnError = WorkerImports.WrkrGetUseCustomCursorType(
                NotateId, (int)cursorType, (int)tool, out Temp);
            if (ReturnError != 0)
            {
                ErrorHandler.HandleNotateError(ReturnError);
            }
            return (IntPtr)Temp;
        }

        /// <summary>
        /// A single worker call with no arguments beyond the handle; failures go to ErrorHandler.
        /// </summary>
        public void ForceAllUpdate()
        {
            int ReturnError = WorkerImports.WrkrForceAllUpdate(NotateId);
            if (ReturnError != 0)
            {
                ErrorHandler.HandleNotateError(ReturnError);
            }
        }

        /// <summary>
        /// connected is cleared before the worker call, so OnRunMode stops raising events even if
        /// the call fails.
        /// </summary>
        public void ClientDisconnect()
        {
            connected = false;
            int ReturnError = WorkerImports.WrkrSetClientWindow(NotateId, 0);
            if (ReturnError != 0)
            {
                ErrorHandler.HandleNotateError(ReturnError);
            }
        }

        /// <summary>
        /// Menu entries are addressed by menu type and tool; individual items also by topMenuId and
        /// subMenuId.
        /// </summary>
        public bool MenuGetEnabled(
            MenuType menuType,
            AnnotationTool tool
            )
        {
            int ReturnError;
            bool Temp;
            ReturnError = WorkerImports.WrkrMenuGetEnabled(
                NotateId, (int)menuType, (int)tool, out Temp);
            if (ReturnError != 0)
            {
                ErrorHandler.HandleNotateError(ReturnError);
            }
            return Temp;
        }

        public void MenuSetEnabled(
            MenuType menuType,
            AnnotationTool tool,
            bool enabled
            )
        {
            int ReturnError = WorkerImports.WrkrMenuSetEnabled(
                NotateId, (int)menuType, (int)tool, enabled);
            if (ReturnError != 0)
            {
                ErrorHandler.HandleNotateError(ReturnError);
            }
        }

        /// <summary>
        /// The two user values given here come back as User1 and User2 in MenuEventArgs when the
        /// item is selected.
        /// </summary>
        public void MenuAddItem(
            MenuType menuType,
            AnnotationTool tool,
            int topMenuId,
            int subMenuId,
            string menuText,
            int user1,
            int user2
            )
        {
            int ReturnError = WorkerImports.WrkrMenuAddItem(NotateId,
                (int)menuType, (int)tool, topMenuId, subMenuId,
                menuText, user1, user2);
            if (ReturnError != 0)
            {
                ErrorHandler.HandleNotateError(ReturnError);
            }
        }

        /// <summary>
        /// The bool result is the worker's own out value, returned even after a nonzero code has
        /// been passed to ErrorHandler.
        /// </summary>
        public bool MenuDeleteItem(
            MenuType menuType,
            AnnotationTool tool,
            int topMenuId,
            int subMenuId
            )
        {
            int ReturnError;
            bool Temp;
            ReturnError = WorkerImports.WrkrMenuDeleteItem(NotateId,
                (int)menuType, (int)tool, topMenuId, subMenuId, out Temp);
            if (ReturnError != 0)
            {
                ErrorHandler.HandleNotateError(ReturnError);
            }
            return Temp;
        }

        public bool MenuChangeItem(
            MenuType menuType,
            AnnotationTool tool,
            int topMenuId,
            int subMenuId,
            string menuText
            )
        {
            int ReturnError; bool Temp;
            ReturnError = WorkerImports.WrkrMenuChangeItem(NotateId,
                (int)menuType, (int)tool, topMenuId, subMenuId, menuText, out Temp);
            if (ReturnError != 0)
            {
                ErrorHandler.HandleNotateError(ReturnError);
            }
            return Temp;
        }

        public string MenuGetItem(
            MenuType menuType,
            AnnotationTool tool,
            int topMenuId,
            int subMenuId
            )
        {
            int ReturnError; string Temp;
            ReturnError = WorkerImports.WrkrMenuGetItem(
                NotateId, (int)menuType, (int)tool, topMenuId, subMenuId, out Temp);
            if (ReturnError != 0)
            {
                ErrorHandler.HandleNotateError(ReturnError);
            }
            return Temp;
        }

        /// <summary>
        /// MenuGetNextItemId takes no position argument, so where the walk stands can only be held
        /// by the worker for this handle; call this first before stepping with Next.
        /// </summary>
        public void MenuGetFirstItemId(
            MenuType menuType,
            AnnotationTool tool,
            out int topMenuId,
            out int subMenuId
            )
        {
            int ReturnError = WorkerImports.WrkrMenuGetFirstItemID(NotateId,
                (int)menuType, (int)tool, out topMenuId, out subMenuId);
            if (ReturnError != 0)
            {
                ErrorHandler.HandleNotateError(ReturnError);
            }
        }

        /// <summary>
        /// Continues from the position the worker holds; a call on this handle from anywhere else
        /// in between can move that position.
        /// </summary>
        public void MenuGetNextItemId(
            MenuType menuType,
            AnnotationTool tool,
            out int topMenuId,
            out int subMenuId
            )
        {
            int ReturnError = WorkerImports.WrkrMenuGetNextItemID(NotateId,
                (int)menuType, (int)tool, out topMenuId, out subMenuId);
            if (ReturnError != 0)
            {
                ErrorHandler.HandleNotateError(ReturnError);
            }
        }

        public bool MenuGetItemChecked(
            MenuType menuType,
            AnnotationTool tool,
            int topMenuId,
            int subMenuId
            )
        {
            int ReturnError; bool Temp;
            ReturnError = WorkerImports.WrkrMenuGetItemChecked(NotateId,
                (int)menuType, (int)tool, topMenuId, subMenuId, out Temp);
            if (ReturnError != 0)
            {
                ErrorHandler.HandleNotateError(ReturnError);
            }
            return Temp;
        }

        /// <summary>
        /// checkedItem and exclusive are passed to the worker as they are; the same two-flag shape
        /// is used for the enabled and visible setters.
        /// </summary>
        public void MenuSetItemChecked(
            MenuType menuType,
            AnnotationTool tool,
            int topMenuId,
            int subMenuId,
            bool checkedItem,
            bool exclusive
            )
        {
            int ReturnError = WorkerImports.WrkrMenuSetItemChecked(NotateId,
                (int)menuType, (int)tool, topMenuId, subMenuId, checkedItem, exclusive);
            if (ReturnError != 0)
            {
                ErrorHandler.HandleNotateError(ReturnError);
            }
        }

        public bool MenuGetItemEnabled(
            MenuType menuType,
            AnnotationTool tool,
            int topMenuId,
            int subMenuId
            )
        {
            int ReturnError; bool Temp;
            ReturnError = WorkerImports.WrkrMenuGetItemEnabled(NotateId,
                (int)menuType, (int)tool, topMenuId, subMenuId, out Temp);
            if (ReturnError != 0)
            {
                ErrorHandler.HandleNotateError(ReturnError);
            }
            return Temp;
        }

        public void MenuSetItemEnabled(
            MenuType menuType,
            AnnotationTool tool,
            int topMenuId,
            int subMenuId,
            bool enabled,
            bool exclusive
            )
        {
            int ReturnError = WorkerImports.WrkrMenuSetItemEnabled(NotateId,
                (int)menuType, (int)tool, topMenuId, subMenuId, enabled, exclusive);
            if (ReturnError != 0)
            {
                ErrorHandler.HandleNotateError(ReturnError);
            }
        }

        public bool MenuGetItemVisible(
            MenuType menuType,
            AnnotationTool tool,
            int topMenuId,
            int subMenuId
            )
        {
            int ReturnError; bool Temp;
            ReturnError = WorkerImports.WrkrMenuGetItemVisible(NotateId,
                (int)menuType, (int)tool, topMenuId, subMenuId, out Temp);
            if (ReturnError != 0)
            {
                ErrorHandler.HandleNotateError(ReturnError);
            }
            return Temp;
        }

        public void MenuSetItemVisible(
            MenuType menuType,
            AnnotationTool tool,
            int topMenuId,
            int subMenuId,
            bool visible,
            bool exclusive
            )
        {
            int ReturnError = WorkerImports.WrkrMenuSetItemVisible(NotateId,
                (int)menuType, (int)tool, topMenuId, subMenuId, visible, exclusive);
            if (ReturnError != 0)
            {
                ErrorHandler.HandleNotateError(ReturnError);
            }
        }

        /// <summary>
        /// Looks up a page-level user value by key; the local starts as "" but is overwritten by
        /// the out argument.
        /// </summary>
        public string UserDataFind(
            string key
            )
        {
            int ReturnError; string newVal = "";
            ReturnError = WorkerImports.WrkrPageUserDataFind(NotateId, key, out newVal);
            if (ReturnError != 0)
            {
                ErrorHandler.HandleNotateError(ReturnError);
            }
            return newVal;
        }

        /// <summary>
        /// Like the menu walk, First and Next carry no position argument, so the worker keeps the
        /// cursor. Each call returns the key through out and the value as its result.
        /// </summary>
        public string UserDataFindFirst(out string key)
        {
            key = "";
            int ReturnError; string newVal = "";
            ReturnError = WorkerImports.WrkrPageUserDataFindFirst(NotateId, out key, out newVal);
            if (ReturnError != 0)
            {
                ErrorHandler.HandleNotateError(ReturnError);
            }
            return newVal;
        }

        /// <summary>
        /// Continues the key and value walk that UserDataFindFirst started on this handle.
        /// </summary>
        public string UserDataFindNext(out string key)
        {
            key = "";
            int ReturnError; string newVal = "";
            ReturnError = WorkerImports.WrkrPageUserDataFindNext(NotateId, out key, out newVal);
            if (ReturnError != 0)
            {
                ErrorHandler.HandleNotateError(ReturnError);
            }
            return newVal;
        }

        /// <summary>
        /// Stores a key and value pair on the worker's current page data; UserDataDelete removes it
        /// by key.
        /// </summary>
        public void UserDataAdd(
            string key,
            string newVal
            )
        {
            int ReturnError = WorkerImports.WrkrPageUserDataAdd(NotateId, key, newVal);
            if (ReturnError != 0)
            {
                ErrorHandler.HandleNotateError(ReturnError);
            }
        }

        public void UserDataDelete(
            string key
            )
        {
            int ReturnError = WorkerImports.WrkrPageUserDataDelete(NotateId, key);
            if (ReturnError != 0)
            {
                ErrorHandler.HandleNotateError(ReturnError);
            }
        }

        /// <summary>
        /// Reports the version of the assembly that contains this class, formatted by
        /// Version.ToString in dotted form, and not any version of the worker.
        /// </summary>
        [Browsable(false)]
        public string Version
        {
            get
            {
                Assembly tAssembly = Assembly.GetExecutingAssembly();
                AssemblyName aName = tAssembly.GetName();
                return aName.Version.ToString();
            }
        }
    }
}
