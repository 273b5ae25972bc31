// Stand-in for the native imaging worker (Drarivan.Common.WorkerName.workerDLL) that the SDK
// calls through WorkerImports. The worker can't be had, so this keeps its state in process:
// the licence settings of each workspace, the evaluation mode, the touch settings of each view
// and the last error of each view. It validates no key and makes none: whatever solution name,
// solution key or OEM key is set, the licence status is never a licensed one. It reports no
// touch-capable system and no touch device.
using System;
using System.Collections.Generic;
using System.Threading;

namespace Drarivan.ImagXpressSdk
{
    internal static class WorkerImports
    {
        class Workspace
        {
            public bool KeySet;
            public EvaluationMode EvalMode = EvaluationMode.ShowDialogs;
        }

        class View
        {
            public TouchMode Mode = TouchMode.GesturesEnabled;
            public readonly Dictionary<TouchOperation, bool> Operations = new Dictionary<TouchOperation, bool>
            {
                { TouchOperation.Pan, true }, { TouchOperation.Zoom, true },
                { TouchOperation.Rotate, true }, { TouchOperation.ContextMenu, true },
            };
            public bool RequireTwoFingerPan;
            public bool FilterEvents = true;
            public double MinimumRotationAngle = 10.0;
            public double TriggerRotationAngle = 45.0;
        }

        static readonly Dictionary<IntPtr, Workspace> workspaces = new Dictionary<IntPtr, Workspace>();
        static readonly Dictionary<IntPtr, View> views = new Dictionary<IntPtr, View>();
        static readonly Dictionary<IntPtr, int> lastErrors = new Dictionary<IntPtr, int>();
        static readonly object sync = new object();
        static long nextHandle;

        static IntPtr NewHandle()
        {
            return new IntPtr(Interlocked.Increment(ref nextHandle));
        }

        static Workspace GetWorkspace(IntPtr workspace)
        {
            lock (sync)
            {
                Workspace w;
                workspaces.TryGetValue(workspace, out w);
                return w ?? new Workspace();
            }
        }

        // Runs an action on a view and records the result as the view's last error.
        static void OnView(IntPtr view, Action<View> action)
        {
            lock (sync)
            {
                View v;
                if (views.TryGetValue(view, out v))
                {
                    action(v);
                    lastErrors[view] = 0;
                }
                else
                {
                    lastErrors[view] = -(int)Result.ErrorInvalidHandle;
                }
            }
        }

        static T FromView<T>(IntPtr view, Func<View, T> read)
        {
            T value = default(T);
            OnView(view, v => value = read(v));
            return value;
        }

        public static IntPtr IX_CreateWorkspace()
        {
            IntPtr handle = NewHandle();
            lock (sync) workspaces[handle] = new Workspace();
            return handle;
        }

        public static void IX_DestroyWorkspace(IntPtr workspace)
        {
            lock (sync) workspaces.Remove(workspace);
        }

        public static void IX_SetSolutionName(IntPtr workspace, string solutionName)
        {
        }

        public static void IX_SetSolutionKey(IntPtr workspace, uint key1, uint key2, uint key3, uint key4)
        {
            GetWorkspace(workspace).KeySet = true;
        }

        public static void IX_SetOEMLicenseKey(IntPtr workspace, string oemKey)
        {
            GetWorkspace(workspace).KeySet = true;
        }

        // No key is ever accepted: a workspace without a key runs in evaluation, one whose key
        // was refused is unlicensed.
        public static LicenseStatus IX_GetLicenseType(IntPtr workspace)
        {
            return GetWorkspace(workspace).KeySet ? LicenseStatus.Unlicensed : LicenseStatus.Evaluation;
        }

        public static EvaluationMode IX_GetEvalMode(IntPtr workspace)
        {
            return GetWorkspace(workspace).EvalMode;
        }

        public static void IX_SetEvalMode(IntPtr workspace, EvaluationMode mode)
        {
            GetWorkspace(workspace).EvalMode = mode;
        }

        public static IntPtr PS_CreateView()
        {
            IntPtr handle = NewHandle();
            lock (sync) views[handle] = new View();
            return handle;
        }

        public static void PS_DestroyView(IntPtr view)
        {
            lock (sync) views.Remove(view);
        }

        public static int PS_GetIXError(IntPtr view, bool clear)
        {
            lock (sync)
            {
                int error;
                lastErrors.TryGetValue(view, out error);
                if (clear) lastErrors.Remove(view);
                return error;
            }
        }

        public static void PS_GetTouchCapableOS(IntPtr view, out bool capable)
        {
            capable = false;
        }

        public static void PS_GetTouchDeviceAvailable(IntPtr view, out bool available)
        {
            available = false;
        }

        public static TouchMode PS_GetTouchMode(IntPtr view)
        {
            return FromView(view, v => v.Mode);
        }

        public static void PS_SetTouchMode(IntPtr view, TouchMode mode)
        {
            OnView(view, v => v.Mode = mode);
        }

        public static bool PS_GetTouchOperationEnabled(IntPtr view, TouchOperation operation)
        {
            return FromView(view, v => v.Operations[operation]);
        }

        public static void PS_SetTouchOperationEnabled(IntPtr view, TouchOperation operation, bool enabled)
        {
            OnView(view, v => v.Operations[operation] = enabled);
        }

        public static bool PS_GetTouchRequireTwoFingerPanEnabled(IntPtr view)
        {
            return FromView(view, v => v.RequireTwoFingerPan);
        }

        public static void PS_SetTouchRequireTwoFingerPanEnabled(IntPtr view, bool enabled)
        {
            OnView(view, v => v.RequireTwoFingerPan = enabled);
        }

        public static bool PS_GetTouchFilterEvents(IntPtr view)
        {
            return FromView(view, v => v.FilterEvents);
        }

        public static void PS_SetTouchFilterEvents(IntPtr view, bool filterEvents)
        {
            OnView(view, v => v.FilterEvents = filterEvents);
        }

        public static double PS_GetTouchMinimumRotationAngle(IntPtr view)
        {
            return FromView(view, v => v.MinimumRotationAngle);
        }

        public static void PS_SetTouchMinimumRotationAngle(IntPtr view, double angle)
        {
            OnView(view, v => v.MinimumRotationAngle = angle);
        }

        public static double PS_GetTouchTriggerRotationAngle(IntPtr view)
        {
            return FromView(view, v => v.TriggerRotationAngle);
        }

        public static void PS_SetTouchTriggerRotationAngle(IntPtr view, double angle)
        {
            OnView(view, v => v.TriggerRotationAngle = angle);
        }
    }
}
