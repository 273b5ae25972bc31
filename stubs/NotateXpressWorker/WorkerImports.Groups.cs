// Stand-in for the native annotation worker (see WorkerImports.cs): groups of elements.
namespace Drarivan.NotateXpressSdk
{
    using System;
    using System.Drawing;
    using System.Linq;

    internal partial class WorkerImports
    {
        private static int WithGroup(IntPtr notateId, int layerId, int groupId, Func<Instance, LayerState, GroupState, int> action)
        {
            return WithLayer(notateId, layerId, (n, l) =>
            {
                var g = l.FindGroup(groupId);
                return g == null ? NXERR_INVALIDGROUP : action(n, l, g);
            });
        }

        // the union of the members' rectangles
        private static Rectangle GroupBounds(LayerState l, GroupState g)
        {
            var r = Rectangle.Empty;
            bool first = true;
            foreach (var id in g.Members)
            {
                var b = Bounds(l.Find(id));
                r = first ? b : Rectangle.Union(r, b);
                first = false;
            }
            return r;
        }

        public static int WrkrGrpCreateGroup(IntPtr notateId, int layerId, string name, int userLong, out int groupId)
        {
            int id = 0;
            int r = WithLayer(notateId, layerId, (n, l) =>
            {
                var g = new GroupState { Id = n.NewId(), Name = name ?? "", UserLong = userLong };
                l.Groups.Add(g);
                id = g.Id;
                return NXERR_NONE;
            });
            groupId = id;
            return r;
        }

        public static int WrkrGrpDestroyGroup(IntPtr notateId, int layerId, int groupId)
        {
            return WithGroup(notateId, layerId, groupId, (n, l, g) =>
            {
                n.UserGroupDestroyed?.Invoke(n.Handle, l.Id, g.Id);
                foreach (var id in g.Members) l.Find(id).GroupId = 0;
                l.Groups.Remove(g);
                return NXERR_NONE;
            });
        }

        public static int WrkrGrpGetFirstGroupID(IntPtr notateId, int layerId, out int groupId)
        {
            int id = 0;
            int r = WithLayer(notateId, layerId, (n, l) => { l.NextGroup = 0; id = NextGroup(l); return NXERR_NONE; });
            groupId = id;
            return r;
        }

        public static int WrkrGrpGetNextGroupID(IntPtr notateId, int layerId, out int groupId)
        {
            int id = 0;
            int r = WithLayer(notateId, layerId, (n, l) => { id = NextGroup(l); return NXERR_NONE; });
            groupId = id;
            return r;
        }

        private static int NextGroup(LayerState l)
        {
            return l.NextGroup < l.Groups.Count ? l.Groups[l.NextGroup++].Id : 0;
        }

        // an element belongs to one group at most: adding it moves it
        public static int WrkrGrpAddItem(IntPtr notateId, int layerId, int groupId, int elementId)
        {
            return WithGroup(notateId, layerId, groupId, (n, l, g) =>
            {
                var e = l.Find(elementId);
                if (e == null) return NXERR_INVALIDITEM;
                if (e.GroupId == g.Id) return NXERR_NONE;
                l.FindGroup(e.GroupId)?.Members.Remove(e.Id);
                g.Members.Add(e.Id);
                e.GroupId = g.Id;
                return NXERR_NONE;
            });
        }

        public static int WrkrGrpRemoveItem(IntPtr notateId, int layerId, int groupId, int elementId)
        {
            return WithGroup(notateId, layerId, groupId, (n, l, g) =>
            {
                if (!g.Members.Remove(elementId)) return NXERR_INVALIDITEM;
                l.Find(elementId).GroupId = 0;
                return NXERR_NONE;
            });
        }

        public static int WrkrGrpGetFirstItem(IntPtr notateId, int layerId, int groupId, out int elementId)
        {
            int id = 0;
            int r = WithGroup(notateId, layerId, groupId, (n, l, g) => { g.Next = 0; id = NextMember(g); return NXERR_NONE; });
            elementId = id;
            return r;
        }

        public static int WrkrGrpGetNextItem(IntPtr notateId, int layerId, int groupId, out int elementId)
        {
            int id = 0;
            int r = WithGroup(notateId, layerId, groupId, (n, l, g) => { id = NextMember(g); return NXERR_NONE; });
            elementId = id;
            return r;
        }

        private static int NextMember(GroupState g)
        {
            return g.Next < g.Members.Count ? g.Members[g.Next++] : 0;
        }

        public static int WrkrGrpGetRect(IntPtr notateId, int layerId, int groupId, out int left, out int top, out int right, out int bottom)
        {
            var b = Rectangle.Empty;
            int r = WithGroup(notateId, layerId, groupId, (n, l, g) => { b = GroupBounds(l, g); return NXERR_NONE; });
            left = b.Left;
            top = b.Top;
            right = b.Right;
            bottom = b.Bottom;
            return r;
        }

        // moves and scales the members from the group's box into the new one
        public static int WrkrGrpSetRect(IntPtr notateId, int layerId, int groupId, int left, int top, int right, int bottom)
        {
            return WithGroup(notateId, layerId, groupId, (n, l, g) =>
            {
                var from = GroupBounds(l, g);
                var to = Rectangle.FromLTRB(left, top, right, bottom);
                foreach (var id in g.Members) MoveElement(l.Find(id), from, to);
                return NXERR_NONE;
            });
        }

        // flips the members left to right (mirror) or top to bottom (invert) within the group's box
        private static int Flip(IntPtr notateId, int layerId, int groupId, bool horizontal)
        {
            return WithGroup(notateId, layerId, groupId, (n, l, g) =>
            {
                var box = GroupBounds(l, g);
                foreach (var e in g.Members.Select(l.Find))
                {
                    var r = e.Rect;
                    e.Rect = horizontal
                        ? Rectangle.FromLTRB(box.Left + box.Right - r.Right, r.Top, box.Left + box.Right - r.Left, r.Bottom)
                        : Rectangle.FromLTRB(r.Left, box.Top + box.Bottom - r.Bottom, r.Right, box.Top + box.Bottom - r.Top);
                    for (int i = 0; i < e.Points.Count; i++)
                    {
                        var p = e.Points[i];
                        e.Points[i] = horizontal ? new Point(box.Left + box.Right - p.X, p.Y) : new Point(p.X, box.Top + box.Bottom - p.Y);
                    }
                }
                return NXERR_NONE;
            });
        }

        public static int WrkrGrpMirror(IntPtr notateId, int layerId, int groupId) { return Flip(notateId, layerId, groupId, true); }
        public static int WrkrGrpInvert(IntPtr notateId, int layerId, int groupId) { return Flip(notateId, layerId, groupId, false); }

        public static int WrkrGrpSetSelected(IntPtr notateId, int layerId, int groupId, bool selected)
        {
            return WithGroup(notateId, layerId, groupId, (n, l, g) =>
            {
                g.Selected = selected;
                foreach (var id in g.Members) l.Find(id).Selected = selected;
                return NXERR_NONE;
            });
        }

        public static int WrkrGrpGetSelected(IntPtr notateId, int layerId, int groupId, out bool selected)
        {
            bool s = false;
            int r = WithGroup(notateId, layerId, groupId, (n, l, g) => { s = g.Selected; return NXERR_NONE; });
            selected = s;
            return r;
        }

        public static int WrkrGrpSetName(IntPtr notateId, int layerId, int groupId, string name) { return WithGroup(notateId, layerId, groupId, (n, l, g) => { g.Name = name ?? ""; return NXERR_NONE; }); }
        public static int WrkrGrpSetUserLong(IntPtr notateId, int layerId, int groupId, int value) { return WithGroup(notateId, layerId, groupId, (n, l, g) => { g.UserLong = value; return NXERR_NONE; }); }
        public static int WrkrGrpSetUserString(IntPtr notateId, int layerId, int groupId, string value) { return WithGroup(notateId, layerId, groupId, (n, l, g) => { g.UserString = value ?? ""; return NXERR_NONE; }); }
        public static int WrkrGrpSetYoked(IntPtr notateId, int layerId, int groupId, bool value) { return WithGroup(notateId, layerId, groupId, (n, l, g) => { g.Yoked = value; return NXERR_NONE; }); }

        public static int WrkrGrpGetName(IntPtr notateId, int layerId, int groupId, out string name)
        {
            string v = "";
            int r = WithGroup(notateId, layerId, groupId, (n, l, g) => { v = g.Name; return NXERR_NONE; });
            name = v;
            return r;
        }

        public static int WrkrGrpGetUserLong(IntPtr notateId, int layerId, int groupId, out int value)
        {
            int v = 0;
            int r = WithGroup(notateId, layerId, groupId, (n, l, g) => { v = (int)g.UserLong; return NXERR_NONE; });
            value = v;
            return r;
        }

        public static int WrkrGrpGetUserString(IntPtr notateId, int layerId, int groupId, out string value)
        {
            string v = "";
            int r = WithGroup(notateId, layerId, groupId, (n, l, g) => { v = g.UserString; return NXERR_NONE; });
            value = v;
            return r;
        }

        public static int WrkrGrpGetYoked(IntPtr notateId, int layerId, int groupId, out bool value)
        {
            bool v = false;
            int r = WithGroup(notateId, layerId, groupId, (n, l, g) => { v = g.Yoked; return NXERR_NONE; });
            value = v;
            return r;
        }

        public static int WrkrGrpUserDataAdd(IntPtr notateId, int layerId, int groupId, string key, string value)
        {
            return WithGroup(notateId, layerId, groupId, (n, l, g) => UserDataAdd(g.Data, key, value));
        }

        public static int WrkrGrpUserDataFind(IntPtr notateId, int layerId, int groupId, string key, out string value)
        {
            string v = "";
            int r = WithGroup(notateId, layerId, groupId, (n, l, g) => UserDataFind(g.Data, key, out v));
            value = v;
            return r;
        }

        public static int WrkrGrpUserDataFindFirst(IntPtr notateId, int layerId, int groupId, out string key, out string value)
        {
            string k = "", v = "";
            int r = WithGroup(notateId, layerId, groupId, (n, l, g) => UserDataNext(g.Data, true, out k, out v));
            key = k;
            value = v;
            return r;
        }

        public static int WrkrGrpUserDataFindNext(IntPtr notateId, int layerId, int groupId, out string key, out string value)
        {
            string k = "", v = "";
            int r = WithGroup(notateId, layerId, groupId, (n, l, g) => UserDataNext(g.Data, false, out k, out v));
            key = k;
            value = v;
            return r;
        }

        public static int WrkrGrpUserDataDelete(IntPtr notateId, int layerId, int groupId, string key)
        {
            return WithGroup(notateId, layerId, groupId, (n, l, g) => UserDataDelete(g.Data, key));
        }
    }
}
