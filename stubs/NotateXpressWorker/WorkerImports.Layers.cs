// Stand-in for the native annotation worker (see WorkerImports.cs): layers, the current
// layer, layer attributes and password, page and layer user data, layer clipboard.
namespace Drarivan.NotateXpressSdk
{
    using System;
    using System.Collections.Generic;
    using System.Drawing;

    internal partial class WorkerImports
    {
        // the layer attribute ids LayerCollection passes
        private const int LayerVisible = 21, LayerName = 512, LayerActive = 513, LayerDescription = 772;

        private static LayerState NewLayer(Instance n)
        {
            var l = new LayerState { Id = n.NewId() };
            l.Attrs[LayerVisible] = true;
            l.Attrs[LayerActive] = true;
            l.Attrs[LayerName] = "";
            l.Attrs[LayerDescription] = "";
            return l;
        }

        // a copy of a layer with new ids for the layer, its elements and its groups
        private static LayerState CopyLayer(Instance n, LayerState src)
        {
            var l = NewLayer(n);
            l.Attrs = new Dictionary<int, object>(src.Attrs);
            l.Password = src.Password;
            l.Data = src.Data.Copy();
            var ids = new Dictionary<int, int>();
            foreach (var e in src.Elements)
            {
                var c = e.Copy(n.NewId());
                ids[e.Id] = c.Id;
                l.Elements.Add(c);
            }
            foreach (var g in src.Groups)
            {
                var c = new GroupState { Id = n.NewId(), Name = g.Name, UserLong = g.UserLong, UserString = g.UserString, Yoked = g.Yoked, Data = g.Data.Copy() };
                foreach (var m in g.Members)
                {
                    if (!ids.TryGetValue(m, out var id)) continue;
                    c.Members.Add(id);
                    l.Find(id).GroupId = c.Id;
                }
                l.Groups.Add(c);
            }
            foreach (var kv in src.ToolFonts) l.ToolFonts[kv.Key] = (Font)kv.Value.Clone();
            foreach (var kv in src.ToolAttrs) l.ToolAttrs[kv.Key] = kv.Value;
            return l;
        }

        private static int WithLayer(IntPtr notateId, int layerId, Func<Instance, LayerState, int> action)
        {
            var n = Get(notateId);
            if (n == null) return NXERR_SDKNOTINIT;
            var l = n.Layer(layerId);
            if (l == null) return NXERR_INVALIDLAYER;
            return action(n, l);
        }

        public static int WrkrCreateLayer(IntPtr notateId, out int layerId)
        {
            var n = Get(notateId);
            layerId = 0;
            if (n == null) return NXERR_SDKNOTINIT;
            var l = NewLayer(n);
            n.Layers.Add(l);
            n.Current = l;
            layerId = l.Id;
            return NXERR_NONE;
        }

        public static int WrkrDeleteLayer(IntPtr notateId, int layerId)
        {
            return WithLayer(notateId, layerId, (n, l) =>
            {
                n.Layers.Remove(l);
                if (n.Current == l)
                {
                    n.Current = n.Layers.Count > 0 ? n.Layers[n.Layers.Count - 1] : null;
                    if (!n.RefuseEvents) RaiseCurrentLayerChange(n);
                }
                if (l.Elements.Count > 0) RaiseAnnotationsChanged(n);
                return NXERR_NONE;
            });
        }

        public static int WrkrSelectLayer(IntPtr notateId, int layerId)
        {
            return WithLayer(notateId, layerId, (n, l) =>
            {
                bool changed = n.Current != l;
                n.Current = l;
                if (changed) RaiseCurrentLayerChange(n);
                return NXERR_NONE;
            });
        }

        public static int WrkrGetCurrentLayer(IntPtr notateId, out int layerId)
        {
            var n = Get(notateId);
            layerId = n?.Current?.Id ?? 0;
            return Status(n);
        }

        public static int WrkrGetFirstLayer(IntPtr notateId, out int layerId)
        {
            var n = Get(notateId);
            layerId = 0;
            if (n == null) return NXERR_SDKNOTINIT;
            n.NextLayer = 0;
            return WrkrGetNextLayer(notateId, out layerId);
        }

        public static int WrkrGetNextLayer(IntPtr notateId, out int layerId)
        {
            var n = Get(notateId);
            layerId = 0;
            if (n == null) return NXERR_SDKNOTINIT;
            if (n.NextLayer < n.Layers.Count) layerId = n.Layers[n.NextLayer++].Id;
            return NXERR_NONE;
        }

        public static int WrkrSetLayerAttributeBool(IntPtr notateId, int layerId, int attribute, bool value)
        {
            return WithLayer(notateId, layerId, (n, l) => { l.Attrs[attribute] = value; return NXERR_NONE; });
        }

        public static int WrkrGetLayerAttributeBool(IntPtr notateId, int layerId, int attribute, out bool value)
        {
            bool v = false;
            int r = WithLayer(notateId, layerId, (n, l) =>
            {
                v = l.Attrs.TryGetValue(attribute, out var o) && ToLong(o) != 0;
                return NXERR_NONE;
            });
            value = v;
            return r;
        }

        public static int WrkrSetLayerAttributeString(IntPtr notateId, int layerId, int attribute, string value)
        {
            return WithLayer(notateId, layerId, (n, l) => { l.Attrs[attribute] = value ?? ""; return NXERR_NONE; });
        }

        public static int WrkrGetLayerAttributeString(IntPtr notateId, int layerId, int attribute, out string value)
        {
            string v = "";
            int r = WithLayer(notateId, layerId, (n, l) =>
            {
                v = l.Attrs.TryGetValue(attribute, out var o) && o is string s ? s : "";
                return NXERR_NONE;
            });
            value = v;
            return r;
        }

        public static int WrkrSetPassword(IntPtr notateId, int layerId, string password)
        {
            return WithLayer(notateId, layerId, (n, l) => { l.Password = password ?? ""; return NXERR_NONE; });
        }

        public static int WrkrGetPassword(IntPtr notateId, int layerId, out string password)
        {
            string v = "";
            int r = WithLayer(notateId, layerId, (n, l) => { v = l.Password; return NXERR_NONE; });
            password = v;
            return r;
        }

        #region user data (page, layer; elements and groups use the same helpers)
        private static int UserDataAdd(UserData d, string key, string value)
        {
            if (string.IsNullOrEmpty(key)) return NXERR_INVALIDPARAMETER;
            d.Items[key] = value ?? "";
            return NXERR_NONE;
        }

        private static int UserDataFind(UserData d, string key, out string value)
        {
            value = "";
            if (key == null || !d.Items.TryGetValue(key, out var v)) return NXERR_ITEMNOTFOUND;
            value = v;
            return NXERR_NONE;
        }

        private static int UserDataNext(UserData d, bool first, out string key, out string value)
        {
            if (first) d.Next = 0;
            key = "";
            value = "";
            if (d.Next >= d.Items.Count) return NXERR_ITEMNOTFOUND;
            key = d.Items.Keys[d.Next];
            value = d.Items.Values[d.Next];
            d.Next++;
            return NXERR_NONE;
        }

        private static int UserDataDelete(UserData d, string key)
        {
            return key != null && d.Items.Remove(key) ? NXERR_NONE : NXERR_ITEMNOTFOUND;
        }

        public static int WrkrPageUserDataAdd(IntPtr notateId, string key, string value)
        {
            var n = Get(notateId);
            return n == null ? NXERR_SDKNOTINIT : UserDataAdd(n.Data, key, value);
        }

        public static int WrkrPageUserDataFind(IntPtr notateId, string key, out string value)
        {
            var n = Get(notateId);
            value = "";
            return n == null ? NXERR_SDKNOTINIT : UserDataFind(n.Data, key, out value);
        }

        public static int WrkrPageUserDataFindFirst(IntPtr notateId, out string key, out string value)
        {
            var n = Get(notateId);
            key = value = "";
            return n == null ? NXERR_SDKNOTINIT : UserDataNext(n.Data, true, out key, out value);
        }

        public static int WrkrPageUserDataFindNext(IntPtr notateId, out string key, out string value)
        {
            var n = Get(notateId);
            key = value = "";
            return n == null ? NXERR_SDKNOTINIT : UserDataNext(n.Data, false, out key, out value);
        }

        public static int WrkrPageUserDataDelete(IntPtr notateId, string key)
        {
            var n = Get(notateId);
            return n == null ? NXERR_SDKNOTINIT : UserDataDelete(n.Data, key);
        }

        public static int WrkrLayerUserDataAdd(IntPtr notateId, int layerId, string key, string value)
        {
            return WithLayer(notateId, layerId, (n, l) => UserDataAdd(l.Data, key, value));
        }

        public static int WrkrLayerUserDataFind(IntPtr notateId, int layerId, string key, out string value)
        {
            string v = "";
            int r = WithLayer(notateId, layerId, (n, l) => UserDataFind(l.Data, key, out v));
            value = v;
            return r;
        }

        public static int WrkrLayerUserDataFindFirst(IntPtr notateId, int layerId, out string key, out string value)
        {
            string k = "", v = "";
            int r = WithLayer(notateId, layerId, (n, l) => UserDataNext(l.Data, true, out k, out v));
            key = k;
            value = v;
            return r;
        }

        public static int WrkrLayerUserDataFindNext(IntPtr notateId, int layerId, out string key, out string value)
        {
            string k = "", v = "";
            int r = WithLayer(notateId, layerId, (n, l) => UserDataNext(l.Data, false, out k, out v));
            key = k;
            value = v;
            return r;
        }

        public static int WrkrLayerUserDataDelete(IntPtr notateId, int layerId, string key)
        {
            return WithLayer(notateId, layerId, (n, l) => UserDataDelete(l.Data, key));
        }
        #endregion

        #region layer clipboard (process-wide)
        private static LayerState layerClipboard;
        private static Instance clipboardOwner;

        public static int WrkrCopyLayer(IntPtr notateId, int layerId)
        {
            return WithLayer(notateId, layerId, (n, l) =>
            {
                lock (Sync)
                {
                    clipboardOwner = clipboardOwner ?? new Instance();
                    layerClipboard = CopyLayer(clipboardOwner, l);
                }
                return NXERR_NONE;
            });
        }

        public static int WrkrIsLayerPasteAvailable(IntPtr notateId, out bool available)
        {
            var n = Get(notateId);
            lock (Sync) available = layerClipboard != null;
            return Status(n);
        }

        public static int WrkrPasteLayer(IntPtr notateId, out int layerId)
        {
            var n = Get(notateId);
            layerId = 0;
            if (n == null) return NXERR_SDKNOTINIT;
            LayerState l;
            lock (Sync)
            {
                if (layerClipboard == null) return NXERR_CLIPBOARD;
                l = CopyLayer(n, layerClipboard);
            }
            n.Layers.Add(l);
            n.Current = l;
            layerId = l.Id;
            // the wrapper builds its Layer objects for what the worker now holds
            n.LayersCollection?.Invoke(0);
            RaiseCurrentLayerChange(n);
            RaiseAnnotationsChanged(n);
            return NXERR_NONE;
        }
        #endregion
    }
}
