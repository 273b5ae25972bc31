// Stand-in for the native annotation worker (see WorkerImports.cs): toolbar state, the
// tools' default and per-layer attributes, and the context menus. The toolbar window and
// the menus on screen are the renderer's; this keeps what they show.
namespace Drarivan.NotateXpressSdk
{
    using System;
    using System.Collections.Generic;

    internal partial class WorkerImports
    {
        #region tool attributes: instance defaults and per layer
        private static int SetToolDefault(IntPtr notateId, int tool, int attribute, object value)
        {
            return SetEvent(notateId, n => n.ToolDefaults[ToolKey(tool, attribute)] = value);
        }

        private static int GetToolDefault(IntPtr notateId, int tool, int attribute, out object value)
        {
            var n = Get(notateId);
            value = null;
            if (n == null) return NXERR_SDKNOTINIT;
            n.ToolDefaults.TryGetValue(ToolKey(tool, attribute), out value);
            return NXERR_NONE;
        }

        private static int SetToolAttr(IntPtr notateId, int layerId, int tool, int attribute, object value)
        {
            return WithLayer(notateId, layerId, (n, l) => { l.ToolAttrs[ToolKey(tool, attribute)] = value; return NXERR_NONE; });
        }

        // a layer's tool attribute, or the tool's default while the layer has none
        private static int GetToolAttr(IntPtr notateId, int layerId, int tool, int attribute, out object value)
        {
            object v = null;
            int r = WithLayer(notateId, layerId, (n, l) =>
            {
                if (!l.ToolAttrs.TryGetValue(ToolKey(tool, attribute), out v)) n.ToolDefaults.TryGetValue(ToolKey(tool, attribute), out v);
                return NXERR_NONE;
            });
            value = v;
            return r;
        }

        public static int WrkrSetToolDefaultAttribute(IntPtr notateId, int tool, int attribute, ulong value) { return SetToolDefault(notateId, tool, attribute, (long)value); }
        public static int WrkrSetToolDefaultAttributeBool(IntPtr notateId, int tool, int attribute, bool value) { return SetToolDefault(notateId, tool, attribute, value); }
        public static int WrkrSetToolDefaultAttributeString(IntPtr notateId, int tool, int attribute, string value) { return SetToolDefault(notateId, tool, attribute, value ?? ""); }
        public static int WrkrSetToolAttributeLong(IntPtr notateId, int layerId, int tool, int attribute, ulong value) { return SetToolAttr(notateId, layerId, tool, attribute, (long)value); }
        public static int WrkrSetToolAttributeBool(IntPtr notateId, int layerId, int tool, int attribute, bool value) { return SetToolAttr(notateId, layerId, tool, attribute, value); }
        public static int WrkrSetToolAttributeString(IntPtr notateId, int layerId, int tool, int attribute, string value) { return SetToolAttr(notateId, layerId, tool, attribute, value ?? ""); }

        public static int WrkrGetToolDefaultAttribute(IntPtr notateId, int tool, int attribute, out long value)
        {
            int r = GetToolDefault(notateId, tool, attribute, out var v);
            value = ToLong(v);
            return r;
        }

        public static int WrkrGetToolDefaultAttributeBool(IntPtr notateId, int tool, int attribute, out bool value)
        {
            int r = GetToolDefault(notateId, tool, attribute, out var v);
            value = ToLong(v) != 0;
            return r;
        }

        public static int WrkrGetToolDefaultAttributeString(IntPtr notateId, int tool, int attribute, ref string value)
        {
            int r = GetToolDefault(notateId, tool, attribute, out var v);
            value = v as string ?? "";
            return r;
        }

        public static int WrkrGetToolAttributeLong(IntPtr notateId, int layerId, int tool, int attribute, out long value)
        {
            int r = GetToolAttr(notateId, layerId, tool, attribute, out var v);
            value = ToLong(v);
            return r;
        }

        public static int WrkrGetToolAttributeBool(IntPtr notateId, int layerId, int tool, int attribute, out bool value)
        {
            int r = GetToolAttr(notateId, layerId, tool, attribute, out var v);
            value = ToLong(v) != 0;
            return r;
        }

        public static int WrkrGetToolAttributeString(IntPtr notateId, int layerId, int tool, int attribute, ref string value)
        {
            int r = GetToolAttr(notateId, layerId, tool, attribute, out var v);
            value = v as string ?? "";
            return r;
        }
        #endregion

        #region toolbar of a layer
        public static int WrkrToolbarSetVisible(IntPtr notateId, int layerId, bool visible) { return WithLayer(notateId, layerId, (n, l) => { l.ToolbarVisible = visible; return NXERR_NONE; }); }
        public static int WrkrToolbarSetEnabled(IntPtr notateId, int layerId, bool enabled) { return WithLayer(notateId, layerId, (n, l) => { l.ToolbarEnabled = enabled; return NXERR_NONE; }); }

        public static int WrkrToolbarGetVisible(IntPtr notateId, int layerId, out bool visible)
        {
            bool v = false;
            int r = WithLayer(notateId, layerId, (n, l) => { v = l.ToolbarVisible; return NXERR_NONE; });
            visible = v;
            return r;
        }

        public static int WrkrToolbarGetEnabled(IntPtr notateId, int layerId, out bool enabled)
        {
            bool v = false;
            int r = WithLayer(notateId, layerId, (n, l) => { v = l.ToolbarEnabled; return NXERR_NONE; });
            enabled = v;
            return r;
        }

        // a deleted or disabled tool can't be the selected one
        public static int WrkrToolbarSetTool(IntPtr notateId, int layerId, int tool)
        {
            return WithLayer(notateId, layerId, (n, l) =>
            {
                if (tool != 0 && !ToolFlag(l.ToolEnabled, tool)) return (int)NotateXpressResult.Error_InvalidToolException;
                l.Tool = tool;
                return NXERR_NONE;
            });
        }

        public static int WrkrToolbarGetTool(IntPtr notateId, int layerId, out int tool)
        {
            int v = 0;
            int r = WithLayer(notateId, layerId, (n, l) => { v = l.Tool; return NXERR_NONE; });
            tool = v;
            return r;
        }

        private static bool ToolFlag(Dictionary<int, bool> flags, int tool)
        {
            return !flags.TryGetValue(tool, out var b) || b;
        }

        public static int WrkrToolbarDeleteTool(IntPtr notateId, int layerId, int tool)
        {
            return WithLayer(notateId, layerId, (n, l) =>
            {
                l.ToolEnabled[tool] = false;
                l.ToolVisible[tool] = false;
                if (l.Tool == tool) l.Tool = 0;
                return NXERR_NONE;
            });
        }

        public static int WrkrToolbarSetToolEnabled(IntPtr notateId, int layerId, int tool, bool enabled) { return WithLayer(notateId, layerId, (n, l) => { l.ToolEnabled[tool] = enabled; return NXERR_NONE; }); }
        public static int WrkrToolbarSetToolVisible(IntPtr notateId, int layerId, int tool, bool visible) { return WithLayer(notateId, layerId, (n, l) => { l.ToolVisible[tool] = visible; return NXERR_NONE; }); }

        public static int WrkrToolbarGetToolEnabled(IntPtr notateId, int layerId, int tool, out bool enabled)
        {
            bool v = false;
            int r = WithLayer(notateId, layerId, (n, l) => { v = ToolFlag(l.ToolEnabled, tool); return NXERR_NONE; });
            enabled = v;
            return r;
        }

        public static int WrkrToolbarGetToolVisible(IntPtr notateId, int layerId, int tool, out bool visible)
        {
            bool v = false;
            int r = WithLayer(notateId, layerId, (n, l) => { v = ToolFlag(l.ToolVisible, tool); return NXERR_NONE; });
            visible = v;
            return r;
        }
        #endregion

        #region toolbar settings of the instance
        public static int WrkrToolbarSetToolTip(IntPtr notateId, int tool, string toolTip) { return SetEvent(notateId, n => n.ToolTips[tool] = toolTip ?? ""); }

        public static int WrkrToolbarGetToolTip(IntPtr notateId, int tool, out string toolTip)
        {
            var n = Get(notateId);
            toolTip = "";
            if (n != null && n.ToolTips.TryGetValue(tool, out var t)) toolTip = t;
            return Status(n);
        }

        public static int WrkrSetToolbarHeight(IntPtr notateId, int value) { return value < 0 ? NXERR_INVALIDPARAMETER : SetEvent(notateId, n => n.ToolbarHeight = value); }
        public static int WrkrSetToolbarWidth(IntPtr notateId, int value) { return value < 0 ? NXERR_INVALIDPARAMETER : SetEvent(notateId, n => n.ToolbarWidth = value); }
        public static int WrkrSetToolbarActivated(IntPtr notateId, bool value) { return SetEvent(notateId, n => n.ToolbarActivated = value); }
        public static int WrkrSetLargeIcons(IntPtr notateId, bool value) { return SetEvent(notateId, n => n.LargeIcons = value); }
        public static int WrkrSetSmallIcons(IntPtr notateId, bool value) { return SetEvent(notateId, n => n.SmallIcons = value); }
        public static int WrkrGetToolbarHeight(IntPtr notateId, out int value) { var n = Get(notateId); value = n?.ToolbarHeight ?? 0; return Status(n); }
        public static int WrkrGetToolbarWidth(IntPtr notateId, out int value) { var n = Get(notateId); value = n?.ToolbarWidth ?? 0; return Status(n); }
        public static int WrkrGetToolbarActivated(IntPtr notateId, out bool value) { var n = Get(notateId); value = n != null && n.ToolbarActivated; return Status(n); }
        public static int WrkrGetLargeIcons(IntPtr notateId, out bool value) { var n = Get(notateId); value = n != null && n.LargeIcons; return Status(n); }
        public static int WrkrGetSmallIcons(IntPtr notateId, out bool value) { var n = Get(notateId); value = n != null && n.SmallIcons; return Status(n); }

        // the toolbar window is the renderer's: there is none here
        public static int WrkrGetToolbarHwnd(IntPtr notateId, out int hwnd)
        {
            hwnd = 0;
            return Status(Get(notateId));
        }
        #endregion

        #region context menus, per menu type and tool
        private static int WithMenu(IntPtr notateId, int menuType, int tool, Func<MenuState, int> action)
        {
            var n = Get(notateId);
            return n == null ? NXERR_SDKNOTINIT : action(n.GetMenu(menuType, tool));
        }

        private static int WithItem(IntPtr notateId, int menuType, int tool, int top, int sub, Func<MenuState, MenuItemState, int> action)
        {
            return WithMenu(notateId, menuType, tool, m =>
            {
                var item = m.Items.Find(i => i.Top == top && i.Sub == sub);
                return item == null ? NXERR_ITEMNOTFOUND : action(m, item);
            });
        }

        // sets a flag on one item; exclusive clears it on the item's siblings
        private static int SetItemFlag(IntPtr notateId, int menuType, int tool, int top, int sub, bool value, bool exclusive, Action<MenuItemState, bool> set)
        {
            return WithItem(notateId, menuType, tool, top, sub, (m, item) =>
            {
                if (exclusive && value)
                    foreach (var other in m.Items.FindAll(i => i != item && (sub == 0 ? i.Sub == 0 : i.Top == top && i.Sub != 0)))
                        set(other, false);
                set(item, value);
                return NXERR_NONE;
            });
        }

        public static int WrkrMenuAddItem(IntPtr notateId, int menuType, int tool, int topMenuId, int subMenuId, string text, int user1, int user2)
        {
            return WithMenu(notateId, menuType, tool, m =>
            {
                if (m.Items.Exists(i => i.Top == topMenuId && i.Sub == subMenuId)) return NXERR_DUPLICATEMENUID;
                m.Items.Add(new MenuItemState { Top = topMenuId, Sub = subMenuId, Text = text ?? "", User1 = user1, User2 = user2 });
                return NXERR_NONE;
            });
        }

        // deleting a top item deletes its sub items too
        public static int WrkrMenuDeleteItem(IntPtr notateId, int menuType, int tool, int topMenuId, int subMenuId, out bool deleted)
        {
            bool d = false;
            int r = WithItem(notateId, menuType, tool, topMenuId, subMenuId, (m, item) =>
            {
                m.Items.RemoveAll(i => i == item || subMenuId == 0 && i.Top == topMenuId);
                d = true;
                return NXERR_NONE;
            });
            deleted = d;
            return r;
        }

        public static int WrkrMenuChangeItem(IntPtr notateId, int menuType, int tool, int topMenuId, int subMenuId, string text, out bool changed)
        {
            bool c = false;
            int r = WithItem(notateId, menuType, tool, topMenuId, subMenuId, (m, item) => { item.Text = text ?? ""; c = true; return NXERR_NONE; });
            changed = c;
            return r;
        }

        public static int WrkrMenuGetItem(IntPtr notateId, int menuType, int tool, int topMenuId, int subMenuId, out string text)
        {
            string t = "";
            int r = WithItem(notateId, menuType, tool, topMenuId, subMenuId, (m, item) => { t = item.Text; return NXERR_NONE; });
            text = t;
            return r;
        }

        public static int WrkrMenuGetFirstItemID(IntPtr notateId, int menuType, int tool, out int topMenuId, out int subMenuId)
        {
            int top = 0, sub = 0;
            int r = WithMenu(notateId, menuType, tool, m => { m.Next = 0; NextMenuItem(m, out top, out sub); return NXERR_NONE; });
            topMenuId = top;
            subMenuId = sub;
            return r;
        }

        public static int WrkrMenuGetNextItemID(IntPtr notateId, int menuType, int tool, out int topMenuId, out int subMenuId)
        {
            int top = 0, sub = 0;
            int r = WithMenu(notateId, menuType, tool, m => { NextMenuItem(m, out top, out sub); return NXERR_NONE; });
            topMenuId = top;
            subMenuId = sub;
            return r;
        }

        // past the last item both ids are 0
        private static void NextMenuItem(MenuState m, out int top, out int sub)
        {
            top = sub = 0;
            if (m.Next >= m.Items.Count) return;
            var item = m.Items[m.Next++];
            top = item.Top;
            sub = item.Sub;
        }

        public static int WrkrMenuGetItemChecked(IntPtr notateId, int menuType, int tool, int topMenuId, int subMenuId, out bool value)
        {
            bool v = false;
            int r = WithItem(notateId, menuType, tool, topMenuId, subMenuId, (m, item) => { v = item.Checked; return NXERR_NONE; });
            value = v;
            return r;
        }

        public static int WrkrMenuGetItemEnabled(IntPtr notateId, int menuType, int tool, int topMenuId, int subMenuId, out bool value)
        {
            bool v = false;
            int r = WithItem(notateId, menuType, tool, topMenuId, subMenuId, (m, item) => { v = item.Enabled; return NXERR_NONE; });
            value = v;
            return r;
        }

        public static int WrkrMenuGetItemVisible(IntPtr notateId, int menuType, int tool, int topMenuId, int subMenuId, out bool value)
        {
            bool v = false;
            int r = WithItem(notateId, menuType, tool, topMenuId, subMenuId, (m, item) => { v = item.Visible; return NXERR_NONE; });
            value = v;
            return r;
        }

        public static int WrkrMenuSetItemChecked(IntPtr notateId, int menuType, int tool, int topMenuId, int subMenuId, bool value, bool exclusive) { return SetItemFlag(notateId, menuType, tool, topMenuId, subMenuId, value, exclusive, (i, v) => i.Checked = v); }
        public static int WrkrMenuSetItemEnabled(IntPtr notateId, int menuType, int tool, int topMenuId, int subMenuId, bool value, bool exclusive) { return SetItemFlag(notateId, menuType, tool, topMenuId, subMenuId, value, exclusive, (i, v) => i.Enabled = v); }
        public static int WrkrMenuSetItemVisible(IntPtr notateId, int menuType, int tool, int topMenuId, int subMenuId, bool value, bool exclusive) { return SetItemFlag(notateId, menuType, tool, topMenuId, subMenuId, value, exclusive, (i, v) => i.Visible = v); }

        public static int WrkrMenuSetEnabled(IntPtr notateId, int menuType, int tool, bool enabled) { return WithMenu(notateId, menuType, tool, m => { m.Enabled = enabled; return NXERR_NONE; }); }

        public static int WrkrMenuGetEnabled(IntPtr notateId, int menuType, int tool, out bool enabled)
        {
            bool v = false;
            int r = WithMenu(notateId, menuType, tool, m => { v = m.Enabled; return NXERR_NONE; });
            enabled = v;
            return r;
        }
        #endregion
    }
}
