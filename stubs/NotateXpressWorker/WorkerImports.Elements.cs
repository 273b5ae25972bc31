// Stand-in for the native annotation worker (see WorkerImports.cs): elements, their
// attributes, rectangles, points, fonts, images (packed DIBs) and user data, z-order,
// selection and the element clipboard.
namespace Drarivan.NotateXpressSdk
{
    using System;
    using System.Collections.Generic;
    using System.Drawing;
    using System.Linq;
    using System.Runtime.InteropServices;

    internal partial class WorkerImports
    {
        // an element not yet in a layer, or one in any of the instance's layers
        private static ElemState FindAny(Instance n, int elementId)
        {
            if (n.Loose.TryGetValue(elementId, out var e)) return e;
            foreach (var l in n.Layers)
            {
                e = l.Find(elementId);
                if (e != null) return e;
            }
            return null;
        }

        private static int WithLoose(IntPtr notateId, int elementId, Func<Instance, ElemState, int> action)
        {
            var n = Get(notateId);
            if (n == null) return NXERR_SDKNOTINIT;
            var e = FindAny(n, elementId);
            return e == null ? NXERR_INVALIDITEM : action(n, e);
        }

        private static int WithElement(IntPtr notateId, int layerId, int elementId, Func<Instance, LayerState, ElemState, int> action)
        {
            return WithLayer(notateId, layerId, (n, l) =>
            {
                var e = l.Find(elementId);
                return e == null ? NXERR_INVALIDITEM : action(n, l, e);
            });
        }

        #region geometry
        private static Rectangle Bounds(ElemState e)
        {
            if (e.Points.Count == 0) return e.Rect;
            int l = e.Points.Min(p => p.X), t = e.Points.Min(p => p.Y);
            return Rectangle.FromLTRB(l, t, e.Points.Max(p => p.X), e.Points.Max(p => p.Y));
        }

        private static int Map(int v, int fromStart, int fromSize, int toStart, int toSize)
        {
            return fromSize == 0 ? v - fromStart + toStart : toStart + (int)Math.Round((v - fromStart) * (double)toSize / fromSize);
        }

        // moves and scales an element from one box to another (points with it)
        private static void MoveElement(ElemState e, Rectangle from, Rectangle to)
        {
            var r = e.Rect;
            e.Rect = Rectangle.FromLTRB(Map(r.Left, from.X, from.Width, to.X, to.Width), Map(r.Top, from.Y, from.Height, to.Y, to.Height),
                Map(r.Right, from.X, from.Width, to.X, to.Width), Map(r.Bottom, from.Y, from.Height, to.Y, to.Height));
            for (int i = 0; i < e.Points.Count; i++)
            {
                var p = e.Points[i];
                e.Points[i] = new Point(Map(p.X, from.X, from.Width, to.X, to.Width), Map(p.Y, from.Y, from.Height, to.Y, to.Height));
            }
        }

        private static void SetBounds(ElemState e, Rectangle r)
        {
            if (e.Points.Count == 0) e.Rect = r;
            else MoveElement(e, Bounds(e), r);
        }
        #endregion

        #region images: packed DIBs in memory
        private static byte[] ReadDib(IntPtr dib)
        {
            int headerSize = Marshal.ReadInt32(dib);
            if (headerSize < 40) return null;
            int width = Marshal.ReadInt32(dib, 4), height = Marshal.ReadInt32(dib, 8);
            int bitCount = Marshal.ReadInt16(dib, 14), compression = Marshal.ReadInt32(dib, 16);
            int sizeImage = Marshal.ReadInt32(dib, 20), colorsUsed = Marshal.ReadInt32(dib, 32);
            int colors = colorsUsed != 0 ? colorsUsed : bitCount <= 8 ? 1 << bitCount : 0;
            int masks = compression == 3 && headerSize == 40 ? 12 : 0;
            int stride = (width * bitCount + 31) / 32 * 4;
            int bits = compression == 0 || compression == 3 ? stride * Math.Abs(height) : sizeImage;
            var bytes = new byte[headerSize + masks + colors * 4 + bits];
            Marshal.Copy(dib, bytes, 0, bytes.Length);
            return bytes;
        }

        // a new block for the caller, who frees it (Marshal.FreeHGlobal)
        private static long GiveDib(byte[] dib)
        {
            if (dib == null) return 0;
            IntPtr p = Marshal.AllocHGlobal(dib.Length);
            Marshal.Copy(dib, 0, p, dib.Length);
            return p.ToInt64();
        }
        #endregion

        #region attributes
        private static bool IsImage(ElemState e, int attribute)
        {
            return e.Type == TypeImage && attribute == Constants.LBF_IMAGE_IMAGE;
        }

        private static int SetLong(ElemState e, int attribute, long value)
        {
            if (attribute == NXA_SETTYPE || attribute == NXA_TYPE)
                e.Type = (int)value;
            else if (IsImage(e, attribute))
            {
                if (value == 0) e.Dib = null;
                else
                {
                    var dib = ReadDib(new IntPtr(value));
                    if (dib == null) return NXERR_INVALIDPARAMETER;
                    e.Dib = dib;
                }
            }
            else if (attribute != NXA_POINTCOUNT && attribute != (int)NotateXpressAttribId.NumberPoints && attribute != (int)NotateXpressAttribId.ZOrder)
                e.Attrs[attribute] = value;
            return NXERR_NONE;
        }

        private static long GetLong(LayerState l, ElemState e, int attribute)
        {
            if (attribute == NXA_SETTYPE || attribute == NXA_TYPE) return e.Type;
            if (attribute == NXA_POINTCOUNT || attribute == (int)NotateXpressAttribId.NumberPoints) return e.Points.Count;
            if (attribute == (int)NotateXpressAttribId.ZOrder) return l.Elements.IndexOf(e) + 1;
            if (IsImage(e, attribute)) return GiveDib(e.Dib);
            return e.Attrs.TryGetValue(attribute, out var v) ? ToLong(v) : 0;
        }

        public static int WrkrPrgSetElementAttributeLong(IntPtr notateId, int elementId, int attribute, ulong value)
        {
            return WithLoose(notateId, elementId, (n, e) => SetLong(e, attribute, (long)value));
        }

        public static int WrkrPrgSetElementAttributeBool(IntPtr notateId, int elementId, int attribute, bool value)
        {
            return WithLoose(notateId, elementId, (n, e) => { e.Attrs[attribute] = value; return NXERR_NONE; });
        }

        public static int WrkrPrgSetElementAttributeString(IntPtr notateId, int elementId, int attribute, string value)
        {
            return WithLoose(notateId, elementId, (n, e) => { e.Attrs[attribute] = value ?? ""; return NXERR_NONE; });
        }

        public static int WrkrSetObjectAttributeLong(IntPtr notateId, int layerId, int elementId, int attribute, long value)
        {
            return WithElement(notateId, layerId, elementId, (n, l, e) => SetLong(e, attribute, value));
        }

        public static int WrkrGetObjectAttributeLong(IntPtr notateId, int layerId, int elementId, int attribute, out long value)
        {
            long v = 0;
            int r = WithElement(notateId, layerId, elementId, (n, l, e) => { v = GetLong(l, e, attribute); return NXERR_NONE; });
            value = v;
            return r;
        }

        public static int WrkrSetObjectAttributeBool(IntPtr notateId, int layerId, int elementId, int attribute, bool value)
        {
            return WithElement(notateId, layerId, elementId, (n, l, e) => { e.Attrs[attribute] = value; return NXERR_NONE; });
        }

        public static int WrkrGetObjectAttributeBool(IntPtr notateId, int layerId, int elementId, int attribute, out bool value)
        {
            bool v = false;
            int r = WithElement(notateId, layerId, elementId, (n, l, e) => { v = GetLong(l, e, attribute) != 0; return NXERR_NONE; });
            value = v;
            return r;
        }

        public static int WrkrSetObjectAttributeString(IntPtr notateId, int layerId, int elementId, int attribute, string value)
        {
            return WithElement(notateId, layerId, elementId, (n, l, e) => { e.Attrs[attribute] = value ?? ""; return NXERR_NONE; });
        }

        public static int WrkrGetObjectAttributeString(IntPtr notateId, int layerId, int elementId, int attribute, out string value)
        {
            string v = "";
            int r = WithElement(notateId, layerId, elementId, (n, l, e) =>
            {
                v = e.Attrs.TryGetValue(attribute, out var o) && o is string s ? s : "";
                return NXERR_NONE;
            });
            value = v;
            return r;
        }

        // the only variant attribute the wrapper reads is the creation time
        public static int WrkrGetObjectAttributeVariant(IntPtr notateId, int layerId, int elementId, int attribute, out DateTime value)
        {
            DateTime v = default(DateTime);
            int r = WithElement(notateId, layerId, elementId, (n, l, e) =>
            {
                if (attribute != (int)NotateXpressAttribId.CreateTime) return NXERR_INVALIDPARAMETER;
                v = e.Created;
                return NXERR_NONE;
            });
            value = v;
            return r;
        }
        #endregion

        #region creating, adding and deleting elements
        public static int WrkrElementCreate(IntPtr notateId, out int elementId)
        {
            var n = Get(notateId);
            elementId = 0;
            if (n == null) return NXERR_SDKNOTINIT;
            var e = new ElemState { Id = n.NewId() };
            n.Loose[e.Id] = e;
            elementId = e.Id;
            return NXERR_NONE;
        }

        public static int WrkrElementDestroy(IntPtr notateId, int elementId)
        {
            var n = Get(notateId);
            if (n == null) return NXERR_SDKNOTINIT;
            if (!n.Loose.TryGetValue(elementId, out var e)) return NXERR_INVALIDITEM;
            n.Loose.Remove(elementId);
            e.Font?.Dispose();
            return NXERR_NONE;
        }

        public static int WrkrElementSetBoundingRect(IntPtr notateId, int elementId, int left, int top, int right, int bottom)
        {
            return WithLoose(notateId, elementId, (n, e) => { SetBounds(e, Rectangle.FromLTRB(left, top, right, bottom)); return NXERR_NONE; });
        }

        public static int WrkrElementAddPoint(IntPtr notateId, int elementId, int x, int y)
        {
            return WithLoose(notateId, elementId, (n, e) => { e.Points.Add(new Point(x, y)); return NXERR_NONE; });
        }

        public static int WrkrElementSetFont(IntPtr notateId, int elementId, IntPtr hfont)
        {
            return WithLoose(notateId, elementId, (n, e) => SetFont(e, hfont));
        }

        public static int WrkrElementUserDataAdd(IntPtr notateId, int elementId, string key, string value)
        {
            return WithLoose(notateId, elementId, (n, e) => UserDataAdd(e.Data, key, value));
        }

        // a copy of the prepared element goes on top of the layer; it gets a new id
        public static int WrkrElementLayerAppend(IntPtr notateId, int layerId, int elementId, out int newElementId)
        {
            int id = 0;
            int r = WithLayer(notateId, layerId, (n, l) =>
            {
                if (!n.Loose.TryGetValue(elementId, out var e)) return NXERR_INVALIDITEM;
                var c = e.Copy(n.NewId());
                l.Elements.Add(c);
                id = c.Id;
                RaiseAnnotationsChanged(n);
                return NXERR_NONE;
            });
            newElementId = id;
            return r;
        }

        private static void RemoveFromLayer(Instance n, LayerState l, ElemState e)
        {
            l.Elements.Remove(e);
            var g = l.FindGroup(e.GroupId);
            g?.Members.Remove(e.Id);
            e.Font?.Dispose();
            // the wrapper takes the element out of its collection on this notice
            RaiseRunmode(n, RunDeleted, l.Id, e.Id);
        }

        public static int WrkrPrgDeleteItem(IntPtr notateId, int layerId, int elementId)
        {
            return WithElement(notateId, layerId, elementId, (n, l, e) =>
            {
                RemoveFromLayer(n, l, e);
                RaiseAnnotationsChanged(n);
                return NXERR_NONE;
            });
        }
        #endregion

        #region rectangles, points, fonts
        public static int WrkrPrgGetItemRect(IntPtr notateId, int layerId, int elementId, out int left, out int top, out int right, out int bottom)
        {
            var r = Rectangle.Empty;
            int result = WithElement(notateId, layerId, elementId, (n, l, e) => { r = Bounds(e); return NXERR_NONE; });
            left = r.Left;
            top = r.Top;
            right = r.Right;
            bottom = r.Bottom;
            return result;
        }

        public static int WrkrPrgSetItemRect(IntPtr notateId, int layerId, int elementId, int left, int top, int right, int bottom)
        {
            return WithElement(notateId, layerId, elementId, (n, l, e) => { SetBounds(e, Rectangle.FromLTRB(left, top, right, bottom)); return NXERR_NONE; });
        }

        public static int WrkrPrgGetItemPoint(IntPtr notateId, int layerId, int elementId, int index, out int x, out int y)
        {
            var p = Point.Empty;
            int r = WithElement(notateId, layerId, elementId, (n, l, e) =>
            {
                if (index < 0 || index >= e.Points.Count) return NXERR_INVALIDPOINT;
                p = e.Points[index];
                return NXERR_NONE;
            });
            x = p.X;
            y = p.Y;
            return r;
        }

        // sets a point; the index one past the last adds a point
        public static int WrkrPrgSetItemPoint(IntPtr notateId, int layerId, int elementId, int index, int x, int y)
        {
            return WithElement(notateId, layerId, elementId, (n, l, e) =>
            {
                if (index < 0 || index > e.Points.Count) return NXERR_INVALIDPOINT;
                if (index == e.Points.Count) e.Points.Add(new Point(x, y));
                else e.Points[index] = new Point(x, y);
                return NXERR_NONE;
            });
        }

        private static int SetFont(ElemState e, IntPtr hfont)
        {
            var f = TakeFont(hfont);
            if (f == null) return NXERR_INVALIDFONT;
            e.Font?.Dispose();
            e.Font = f;
            return NXERR_NONE;
        }

        public static int WrkrPrgSetItemFont(IntPtr notateId, int layerId, int elementId, IntPtr hfont)
        {
            return WithElement(notateId, layerId, elementId, (n, l, e) => SetFont(e, hfont));
        }

        public static int WrkrPrgGetItemFont(IntPtr notateId, int layerId, int elementId, out IntPtr hfont)
        {
            IntPtr h = IntPtr.Zero;
            int r = WithElement(notateId, layerId, elementId, (n, l, e) =>
            {
                var f = e.Font;
                if (f == null) n.DefaultFonts.TryGetValue(e.Type, out f);
                h = GiveFont(f);
                return NXERR_NONE;
            });
            hfont = h;
            return r;
        }

        public static int WrkrPrgGetItemGroupID(IntPtr notateId, int layerId, int elementId, out int groupId)
        {
            int g = 0;
            int r = WithElement(notateId, layerId, elementId, (n, l, e) => { g = e.GroupId; return NXERR_NONE; });
            groupId = g;
            return r;
        }

        // the angle at the middle point of the protractor, in degrees
        public static int WrkrPrgGetProtractorAngle(IntPtr notateId, int layerId, int elementId, out float angle)
        {
            float a = 0;
            int r = WithElement(notateId, layerId, elementId, (n, l, e) =>
            {
                if (e.Points.Count < 3) return NXERR_INVALIDPOINT;
                Point p0 = e.Points[0], v = e.Points[1], p2 = e.Points[2];
                double a1 = Math.Atan2(p0.Y - v.Y, p0.X - v.X), a2 = Math.Atan2(p2.Y - v.Y, p2.X - v.X);
                double d = Math.Abs(a1 - a2) * 180 / Math.PI;
                a = (float)(d > 180 ? 360 - d : d);
                return NXERR_NONE;
            });
            angle = a;
            return r;
        }

        // the distance between the ruler's two points, in image pixels
        public static int WrkrPrgGetRulerLength(IntPtr notateId, int layerId, int elementId, out float length)
        {
            float len = 0;
            int r = WithElement(notateId, layerId, elementId, (n, l, e) =>
            {
                if (e.Points.Count < 2) return NXERR_INVALIDPOINT;
                Point a = e.Points[0], b = e.Points[e.Points.Count - 1];
                len = (float)Math.Sqrt((double)(b.X - a.X) * (b.X - a.X) + (double)(b.Y - a.Y) * (b.Y - a.Y));
                return NXERR_NONE;
            });
            length = len;
            return r;
        }
        #endregion

        #region element user data
        public static int WrkrPrgItemUserDataAdd(IntPtr notateId, int layerId, int elementId, string key, string value)
        {
            return WithElement(notateId, layerId, elementId, (n, l, e) => UserDataAdd(e.Data, key, value));
        }

        public static int WrkrPrgItemUserDataFind(IntPtr notateId, int layerId, int elementId, string key, out string value)
        {
            string v = "";
            int r = WithElement(notateId, layerId, elementId, (n, l, e) => UserDataFind(e.Data, key, out v));
            value = v;
            return r;
        }

        public static int WrkrPrgItemUserDataFindFirst(IntPtr notateId, int layerId, int elementId, out string key, out string value)
        {
            string k = "", v = "";
            int r = WithElement(notateId, layerId, elementId, (n, l, e) => UserDataNext(e.Data, true, out k, out v));
            key = k;
            value = v;
            return r;
        }

        public static int WrkrPrgItemUserDataFindNext(IntPtr notateId, int layerId, int elementId, out string key, out string value)
        {
            string k = "", v = "";
            int r = WithElement(notateId, layerId, elementId, (n, l, e) => UserDataNext(e.Data, false, out k, out v));
            key = k;
            value = v;
            return r;
        }

        public static int WrkrPrgItemUserDataDelete(IntPtr notateId, int layerId, int elementId, string key)
        {
            return WithElement(notateId, layerId, elementId, (n, l, e) => UserDataDelete(e.Data, key));
        }
        #endregion

        #region iteration, order and selection
        public static int WrkrPrgGetFirstItem(IntPtr notateId, int layerId, out int elementId)
        {
            int id = 0;
            int r = WithLayer(notateId, layerId, (n, l) => { l.NextItem = 0; id = NextItem(l); return NXERR_NONE; });
            elementId = id;
            return r;
        }

        public static int WrkrPrgGetNextItem(IntPtr notateId, int layerId, out int elementId)
        {
            int id = 0;
            int r = WithLayer(notateId, layerId, (n, l) => { id = NextItem(l); return NXERR_NONE; });
            elementId = id;
            return r;
        }

        private static int NextItem(LayerState l)
        {
            return l.NextItem < l.Elements.Count ? l.Elements[l.NextItem++].Id : 0;
        }

        private static int NextSelected(LayerState l)
        {
            while (l.NextSelected < l.Elements.Count)
            {
                var e = l.Elements[l.NextSelected++];
                if (e.Selected) return e.Id;
            }
            return 0;
        }

        public static int WrkrPrgGetFirstSelected(IntPtr notateId, int layerId, out int elementId)
        {
            int id = 0;
            int r = WithLayer(notateId, layerId, (n, l) => { l.NextSelected = 0; id = NextSelected(l); return NXERR_NONE; });
            elementId = id;
            return r;
        }

        public static int WrkrPrgGetNextSelected(IntPtr notateId, int layerId, out int elementId)
        {
            int id = 0;
            int r = WithLayer(notateId, layerId, (n, l) => { id = NextSelected(l); return NXERR_NONE; });
            elementId = id;
            return r;
        }

        public static int WrkrPrgSelectAll(IntPtr notateId, int layerId, bool select)
        {
            return WithLayer(notateId, layerId, (n, l) =>
            {
                foreach (var e in l.Elements) e.Selected = select;
                return NXERR_NONE;
            });
        }

        public static int WrkrGetIsSelection(IntPtr notateId, int layerId, out bool selection)
        {
            bool s = false;
            int r = WithLayer(notateId, layerId, (n, l) => { s = l.Elements.Any(e => e.Selected); return NXERR_NONE; });
            selection = s;
            return r;
        }

        public static int WrkrDeleteElementSelected(IntPtr notateId, int layerId)
        {
            return WithLayer(notateId, layerId, (n, l) =>
            {
                var selected = l.Elements.Where(e => e.Selected).ToList();
                foreach (var e in selected) RemoveFromLayer(n, l, e);
                if (selected.Count > 0) RaiseAnnotationsChanged(n);
                return NXERR_NONE;
            });
        }

        // the selected elements move together to the front (last drawn) or to the back
        private static int MoveSelected(IntPtr notateId, int layerId, bool toFront)
        {
            return WithLayer(notateId, layerId, (n, l) =>
            {
                var selected = l.Elements.Where(e => e.Selected).ToList();
                if (selected.Count == 0) return NXERR_NOSELECTION;
                l.Elements.RemoveAll(e => e.Selected);
                l.Elements.InsertRange(toFront ? l.Elements.Count : 0, selected);
                return NXERR_NONE;
            });
        }

        public static int WrkrBringToFrontElement(IntPtr notateId, int layerId) { return MoveSelected(notateId, layerId, true); }
        public static int WrkrSendToBackElement(IntPtr notateId, int layerId) { return MoveSelected(notateId, layerId, false); }

        public static int WrkrReverse(IntPtr notateId, int layerId)
        {
            return WithLayer(notateId, layerId, (n, l) => { l.Elements.Reverse(); return NXERR_NONE; });
        }

        private static int Nudge(IntPtr notateId, int layerId, int elementId, int step)
        {
            return WithElement(notateId, layerId, elementId, (n, l, e) =>
            {
                int i = l.Elements.IndexOf(e), j = i + step;
                if (j >= 0 && j < l.Elements.Count)
                {
                    l.Elements[i] = l.Elements[j];
                    l.Elements[j] = e;
                }
                return NXERR_NONE;
            });
        }

        public static int WrkrNudgeUp(IntPtr notateId, int layerId, int elementId) { return Nudge(notateId, layerId, elementId, 1); }
        public static int WrkrNudgeDn(IntPtr notateId, int layerId, int elementId) { return Nudge(notateId, layerId, elementId, -1); }
        #endregion

        #region element clipboard (process-wide)
        private static List<ElemState> elementClipboard;

        public static int WrkrCopyElement(IntPtr notateId, int layerId)
        {
            return WithLayer(notateId, layerId, (n, l) =>
            {
                var selected = l.Elements.Where(e => e.Selected).ToList();
                if (selected.Count == 0) return NXERR_NOSELECTION;
                lock (Sync) elementClipboard = selected.Select(e => e.Copy(0)).ToList();
                return NXERR_NONE;
            });
        }

        public static int WrkrCutElement(IntPtr notateId, int layerId)
        {
            int r = WrkrCopyElement(notateId, layerId);
            return r != NXERR_NONE ? r : WrkrDeleteElementSelected(notateId, layerId);
        }

        public static int WrkrIsElementPasteAvailable(IntPtr notateId, out bool available)
        {
            var n = Get(notateId);
            lock (Sync) available = elementClipboard != null && elementClipboard.Count > 0;
            return Status(n);
        }

        // the pasted elements go on top of the layer and become the selection
        public static int WrkrPasteElement(IntPtr notateId, int layerId)
        {
            return WithLayer(notateId, layerId, (n, l) =>
            {
                List<ElemState> pasted;
                lock (Sync)
                {
                    if (elementClipboard == null || elementClipboard.Count == 0) return NXERR_CLIPBOARD;
                    pasted = elementClipboard.Select(e => e.Copy(n.NewId())).ToList();
                }
                foreach (var e in l.Elements) e.Selected = false;
                foreach (var e in pasted)
                {
                    e.Selected = true;
                    l.Elements.Add(e);
                    // the wrapper makes its element object on this notice
                    RaiseRunmode(n, RunCreated, l.Id, e.Id);
                }
                RaiseAnnotationsChanged(n);
                return NXERR_NONE;
            });
        }
        #endregion
    }
}
