/*
 * Exercises the annotation SDK's in-memory model by setting values through its public classes and
 * reading them back, along with the exceptions thrown for calls that cannot succeed. Every test
 * except the font test creates its own NotateXpress inside a using block, so layers, menus,
 * clipboard contents and settings made in one test are not seen by the next. AddLayer and
 * AddRectangle build the usual fixture: a layer on the component, then 10-by-10 rectangles on that
 * layer. The group, order and event tests depend on the exact positions and the order in which
 * elements are added.
 */
using System;
using System.Collections.Generic;
using System.Drawing;
using System.Linq;
using System.Reflection;
using System.Windows.Forms;
using Drarivan.NotateXpressSdk;
using Xunit;

namespace Drarivan.NotateXpressSdk.Tests
{
	// Groups, order and selection, clipboard, menus, toolbar, layer and element properties,
	// user data, settings and the events the worker raises, through the SDK's public classes.
	public class AnnotationFeatureTests
	{
		/// <summary>
		/// Returns the layer so callers can go on to fill it; the name defaults to empty for tests
		/// that never read it.
		/// </summary>
		static Layer AddLayer(NotateXpress nx, string name = "")
		{
			var layer = new Layer { Name = name };
			nx.Layers.Add(layer);
			return layer;
		}

		/// <summary>
		/// Every rectangle is 10 by 10 with its corner at (x, y); the group test relies on this,
		/// since rectangles at (0,0) and (30,20) give a group box of (0,0,40,30).
		/// </summary>
		static RectangleTool AddRectangle(Layer layer, int x, int y)
		{
			var rect = new RectangleTool { BoundingRectangle = new Rectangle(x, y, 10, 10) };
			layer.Elements.Add(rect);
			return rect;
		}

		[Fact]
		public void GroupsHoldTheirMembersAndMoveThemWithinTheirBox()
		{
			using (var nx = new NotateXpress())
			{
				var layer = AddLayer(nx);
				var a = AddRectangle(layer, 0, 0);
				var b = AddRectangle(layer, 30, 20);
				// The group's properties are set before it joins the layer and are read back
				// afterwards, so they must survive being attached.
				var group = new Group { Name = "pair", UserLong = 5, UserString = "u", Yoked = true };
				layer.Groups.Add(group);
				group.GroupElements.Add(a);
				group.GroupElements.Add(b);
				Assert.Equal(("pair", 5, "u", true), (group.Name, group.UserLong, group.UserString, group.Yoked));
				// The box spans both members, from a's corner (0,0) to b's far corner (30 + 10, 20
				// + 10), so it is 40 by 30.
				Assert.Equal(new Rectangle(0, 0, 40, 30), group.GroupElements.GroupBoundingRectangle);
				Assert.True(a.IsGroupMember);
				Assert.Same(group, a.GroupMember);
				// Mirroring flips left to right inside the group box: a's left edge becomes 40 -
				// (0 + 10) = 30, and its top stays 0.
				group.GroupElements.GroupMirror();
				Assert.Equal(new Rectangle(30, 0, 10, 10), a.BoundingRectangle);
				// Inverting then flips top to bottom: a's top becomes 30 - (0 + 10) = 20. b,
				// mirrored to x 0 and inverted to y 0, has traded places with a.
				group.GroupElements.GroupInvert();
				Assert.Equal(new Rectangle(30, 20, 10, 10), a.BoundingRectangle);
				Assert.Equal(new Rectangle(0, 0, 10, 10), b.BoundingRectangle);
				// Setting GroupSelected selects the members, which a's own Selected shows.
				group.GroupElements.GroupSelected = true;
				Assert.True(a.Selected && group.GroupElements.GroupSelected);
				// Removing b from the group clears the link both ways, but b stays on the layer
				// until the Elements.Remove below.
				group.GroupElements.Remove(b);
				Assert.False(b.IsGroupMember);
				Assert.Null(b.GroupMember);
				// deleting an element reloads the layer's groups without doubling them
				layer.Elements.Remove(b);
				Assert.Single(layer.Groups);
				// Takes the group from the layer again after the reload, so the removal acts on
				// the instance the layer now holds.
				group = layer.Groups[0];
				layer.Groups.Remove(group);
				Assert.Empty(layer.Groups);
				// the removed group is no longer the worker's
				Assert.Throws<ObjectNotConnectedException>(() => group.GroupElements.GroupMirror());
			}
		}

		[Fact]
		public void ElementsKeepTheirOrderAndSelection()
		{
			using (var nx = new NotateXpress())
			{
				var layer = AddLayer(nx);
				var first = AddRectangle(layer, 0, 0);
				var second = AddRectangle(layer, 10, 0);
				AddRectangle(layer, 20, 0);
				// Z-order numbers elements from 1 in the order they were added. The highest number
				// is the front, as BringToFront moving first to 3 shows.
				Assert.Equal(new[] { 1, 2, 3 }, layer.Elements.Cast<Element>().Select(e => e.ZOrder));
				// NudgeUp swaps with the element just above: first goes from 1 to 2, and second
				// drops from 2 to 1.
				first.NudgeUp();
				Assert.Equal((2, 1), (first.ZOrder, second.ZOrder));
				first.NudgeDown();
				Assert.Equal(1, first.ZOrder);
				first.Selected = true;
				// BringToFront and SendToBack act on the selection, here only first, so it moves
				// to 3 and then back to 1.
				layer.Elements.BringToFront();
				Assert.Equal(3, first.ZOrder);
				layer.Elements.SendToBack();
				Assert.Equal(1, first.ZOrder);
				// Reverse flips the whole order, so position 1 of 3 becomes 3.
				layer.Elements.Reverse();
				Assert.Equal(3, first.ZOrder);

				layer.Elements.SelectAll(true);
				Assert.True(layer.Elements.IsSelection);
				// FirstSelected starts the walk and NextSelected continues it until it gives null.
				// Three distinct results show that each of the three elements is visited exactly
				// once.
				var selected = new List<Element> { layer.Elements.FirstSelected() };
				for (var e = layer.Elements.NextSelected(); e != null; e = layer.Elements.NextSelected())
					selected.Add(e);
				Assert.Equal(3, selected.Distinct().Count());
				// Deselecting second before DeleteSelected leaves it as the only element, and
				// nothing is selected afterwards.
				second.Selected = false;
				layer.Elements.DeleteSelected();
				Assert.Same(second, Assert.Single(layer.Elements.Cast<Element>()));
				Assert.False(layer.Elements.IsSelection);
				// With nothing selected, the ordering calls throw NoSelectionException.
				Assert.Throws<NoSelectionException>(() => layer.Elements.BringToFront());
			}
		}

		// inserting at the end of a collection, an empty one included, appends as Add does
		[Fact]
		public void InsertingAtTheEndAppends()
		{
			using (var nx = new NotateXpress())
			{
				var layer = AddLayer(nx);
				var rect = new RectangleTool { BoundingRectangle = new Rectangle(0, 0, 10, 10) };
				layer.Elements.Insert(0, rect);
				Assert.Same(rect, Assert.Single(layer.Elements.Cast<Element>()));
				var group = new Group { Name = "end" };
				layer.Groups.Insert(0, group);
				Assert.Same(group, Assert.Single(layer.Groups.Cast<Group>()));
				// Inserting into a group's members makes the element a member, just as Add does.
				group.GroupElements.Insert(0, rect);
				Assert.Same(rect, Assert.Single(group.GroupElements.Cast<Element>()));
				Assert.True(rect.IsGroupMember);
			}
		}

		// the only test that uses the process-wide clipboard, so it starts out empty
		[Fact]
		public void ElementsAndLayersGoThroughTheClipboard()
		{
			using (var nx = new NotateXpress())
			{
				var layer = AddLayer(nx, "from");
				// The element and layer clipboards are checked separately; each reports nothing to
				// paste, and each Paste throws ClipboardException.
				Assert.False(layer.Elements.IsPasteAvailable);
				Assert.Throws<ClipboardException>(() => layer.Elements.Paste());
				Assert.False(nx.Layers.IsPasteAvailable);
				Assert.Throws<ClipboardException>(() => nx.Layers.Paste());

				// The element is added already selected, so the Copy below has something to take.
				layer.Elements.Add(new TextTool { Text = "kopya", Selected = true });
				layer.Elements.Copy();
				Assert.True(layer.Elements.IsPasteAvailable);
				var other = AddLayer(nx, "to");
				other.Elements.Paste();
				Assert.Equal("kopya", Assert.IsType<TextTool>(Assert.Single(other.Elements.Cast<Element>())).Text);
				// Cut removes the original from its layer but leaves the clipboard filled, so a
				// second Paste adds another copy, giving 2 elements on the other layer.
				layer.Elements.Cut();
				Assert.Empty(layer.Elements);
				other.Elements.Paste();
				Assert.Equal(2, other.Elements.Count);

				// Layer.Copy puts the whole layer, with its 2 elements, on the layer clipboard.
				// Paste adds it as a third layer, keeps its name and makes it the selected layer.
				other.Copy();
				Assert.True(nx.Layers.IsPasteAvailable);
				var pasted = nx.Layers.Paste();
				Assert.Equal(3, nx.Layers.Count);
				Assert.Equal("to", pasted.Name);
				Assert.Equal(2, pasted.Elements.Count);
				Assert.Same(pasted, nx.Layers.Selected());
			}
		}

		[Fact]
		public void ContextMenuItemsAreKeptPerMenuAndTool()
		{
			using (var nx = new NotateXpress())
			{
				const MenuType menu = MenuType.Context;
				const AnnotationTool tool = AnnotationTool.TextTool;
				// Items are keyed by menu type, tool, top id and sub id. Adding a second item
				// under the same four keys throws DuplicateMenuIdException.
				nx.MenuAddItem(menu, tool, 1, 0, "Edit", 7, 8);
				nx.MenuAddItem(menu, tool, 1, 2, "Copy", 0, 0);
				Assert.Throws<DuplicateMenuIdException>(() => nx.MenuAddItem(menu, tool, 1, 2, "Again", 0, 0));
				Assert.True(nx.MenuChangeItem(menu, tool, 1, 2, "Copy text"));
				Assert.Equal("Copy text", nx.MenuGetItem(menu, tool, 1, 2));

				var ids = new List<(int, int)>();
				// The id walk ends when the top id comes back 0; here it yields (1,0) and then
				// (1,2).
				nx.MenuGetFirstItemId(menu, tool, out int top, out int sub);
				while (top != 0)
				{
					ids.Add((top, sub));
					nx.MenuGetNextItemId(menu, tool, out top, out sub);
				}
				Assert.Equal(new[] { (1, 0), (1, 2) }, ids);

				// Checked, enabled and visible are stored per item and read back independently of
				// one another.
				nx.MenuSetItemChecked(menu, tool, 1, 2, true, false);
				nx.MenuSetItemEnabled(menu, tool, 1, 2, false, false);
				nx.MenuSetItemVisible(menu, tool, 1, 2, false, false);
				Assert.Equal((true, false, false), (nx.MenuGetItemChecked(menu, tool, 1, 2), nx.MenuGetItemEnabled(menu, tool, 1, 2), nx.MenuGetItemVisible(menu, tool, 1, 2)));
				// Disabling the text tool's context menu leaves the rectangle tool's menu enabled,
				// so menu state is kept per tool.
				nx.MenuSetEnabled(menu, tool, false);
				Assert.False(nx.MenuGetEnabled(menu, tool));
				Assert.True(nx.MenuGetEnabled(menu, AnnotationTool.RectangleTool));

				// Deleting item (1,0) also removes (1,2), which shares its top id.
				Assert.True(nx.MenuDeleteItem(menu, tool, 1, 0));
				Assert.Throws<ItemNotFoundException>(() => nx.MenuGetItem(menu, tool, 1, 2));
			}
		}

		[Fact]
		public void TheToolbarKeepsItsState()
		{
			using (var nx = new NotateXpress())
			{
				// Each layer has its own toolbar, separate from the component-wide ToolbarDefaults
				// used below.
				var toolbar = AddLayer(nx).Toolbar;
				toolbar.Visible = true;
				toolbar.Enabled = false;
				toolbar.Selected = AnnotationTool.RectangleTool;
				Assert.Equal((true, false, AnnotationTool.RectangleTool), (toolbar.Visible, toolbar.Enabled, toolbar.Selected));
				toolbar.SetToolEnabled(AnnotationTool.EllipseTool, false);
				toolbar.SetToolVisible(AnnotationTool.LineTool, false);
				Assert.False(toolbar.GetToolEnabled(AnnotationTool.EllipseTool));
				Assert.False(toolbar.GetToolVisible(AnnotationTool.LineTool));
				Assert.True(toolbar.GetToolVisible(AnnotationTool.TextTool));
				// Deleting the selected tool hides it and resets the selection to NoTool.
				toolbar.ToolDelete(AnnotationTool.RectangleTool);
				Assert.False(toolbar.GetToolVisible(AnnotationTool.RectangleTool));
				Assert.Equal(AnnotationTool.NoTool, toolbar.Selected);

				var defaults = nx.ToolbarDefaults;
				defaults.SetToolTip(AnnotationTool.TextTool, "Yazi");
				defaults.ToolbarHeight = 40;
				defaults.ToolbarWidth = 300;
				defaults.ToolbarActivated = true;
				defaults.ToolbarIconSize = ToolbarIconSize.Small;
				Assert.Equal(("Yazi", 40, 300, true, ToolbarIconSize.Small),
					(defaults.GetToolTip(AnnotationTool.TextTool), defaults.ToolbarHeight, defaults.ToolbarWidth, defaults.ToolbarActivated, defaults.ToolbarIconSize));

				// tool defaults put in after the component is bound work, the layer's for that layer only
				toolbar.RulerToolbarDefaults = new RulerToolbarDefaults();
				// The layer toolbar's 7 and the component default's 0 show that each owner keeps
				// its own ruler defaults.
				toolbar.RulerToolbarDefaults.UserLong = 7;
				defaults.RulerToolbarDefaults = new RulerToolbarDefaults();
				Assert.Equal((7, 0), (toolbar.RulerToolbarDefaults.UserLong, defaults.RulerToolbarDefaults.UserLong));
				// Height still reads 40 after a fresh ToolbarDefaults is assigned, so the
				// component keeps the values already set rather than taking the new object's.
				nx.ToolbarDefaults = new ToolbarDefaults();
				Assert.Equal(40, nx.ToolbarDefaults.ToolbarHeight);
			}
		}

		/// <summary>
		/// Gives a test value for a property type, varied by seed so that neighbouring properties
		/// differ. Seed 2, for example, gives int 5, string "v2", a colour with alpha 2 and an
		/// 11-point font. An enum gets its last declared value. A null result means the type is not
		/// covered, and the caller skips that property.
		/// </summary>
		static object Sample(Type type, int seed)
		{
			if (type == typeof(int)) return 3 + seed;
			if (type == typeof(bool)) return true;
			if (type == typeof(string)) return "v" + seed;
			if (type == typeof(Color)) return Color.FromArgb(seed, 100, 200);
			if (type == typeof(Font)) return new Font("Arial", 9 + seed, FontStyle.Bold);
			if (type.IsEnum) return Enum.GetValues(type).Cast<object>().Last();
			return null;
		}

		/// <summary>
		/// Reduces a value to something Equals can compare. A Color becomes its ARGB int, because
		/// Color equality also compares whether the colour is named. A Font becomes its name, size
		/// and style.
		/// </summary>
		static object Comparable(object value)
		{
			if (value is Color color) return color.ToArgb();
			if (value is Font font) return (font.Name, font.Size, font.Style);
			return value;
		}

		// every property of the 14 tools' defaults, for new elements and for one layer's toolbar
		[Fact]
		public void EachToolsDefaultsReadBackAsSet()
		{
			using (var nx = new NotateXpress())
			{
				var layer = AddLayer(nx);
				// The component's defaults and one layer's toolbar are walked the same way.
				foreach (var owner in new object[] { nx.ToolbarDefaults, layer.Toolbar })
				{
					// Each property whose name ends in ToolbarDefaults holds one tool's defaults,
					// and both owners must expose exactly 14.
					var toolDefaults = owner.GetType().GetProperties().Where(p => p.Name.EndsWith("ToolbarDefaults")).Select(p => p.GetValue(owner)).ToList();
					Assert.Equal(14, toolDefaults.Count);
					foreach (var tool in toolDefaults)
					{
						// Only public instance properties that can be both read and written are
						// tried.
						var properties = tool.GetType().GetProperties(BindingFlags.Public | BindingFlags.Instance).Where(p => p.CanRead && p.CanWrite).ToList();
						int seed = 0;
						foreach (var p in properties)
						{
							// The seed rises for every property, skipped ones included, so a
							// property's value depends on its position in the reflected list.
							var value = Sample(p.PropertyType, ++seed);
							if (value == null) continue;
							p.SetValue(tool, value);
							// The failure message names the tool type and the property that did
							// not read back.
							Assert.True(Equals(Comparable(value), Comparable(p.GetValue(tool))), tool.GetType().Name + "." + p.Name);
						}
					}
				}
			}
		}

		// a font the caller gives a tool stays the caller's when the tool is disposed
		[Fact]
		public void DisposingAToolLeavesTheCallersFontUsable()
		{
			// The DrawString at the end fails if any of the six tools disposed the font it was
			// given.
			using (var font = new Font("Arial", 10f))
			{
				foreach (var tool in new IDisposable[] { new TextTool { TextFont = font }, new ProtractorTool { TextFont = font },
					new ButtonTool { TextFont = font }, new NoteTool { TextFont = font }, new StampTool { TextFont = font }, new RulerTool { TextFont = font } })
					tool.Dispose();
				using (var bitmap = new Bitmap(8, 8))
				using (var graphics = Graphics.FromImage(bitmap))
					graphics.DrawString("a", font, Brushes.Black, 0, 0);
			}
		}

		[Fact]
		public void LayersKeepTheirPropertiesAndTheCollectionItsDocumentInfo()
		{
			using (var nx = new NotateXpress())
			{
				// Visible and Active are already false and a password is set before the layer is
				// added, and all of them survive the add.
				var layer = new Layer { Name = "imza", Description = "signatures", Visible = false, Active = false, Password = "gizli" };
				nx.Layers.Add(layer);
				AddLayer(nx, "other");
				Assert.Equal(("imza", "signatures", false, false, "gizli"), (layer.Name, layer.Description, layer.Visible, layer.Active, layer.Password));
				layer.Visible = true;
				Assert.True(layer.Visible);
				// Select makes this the collection's selected layer, even though another layer was
				// added after it.
				layer.Select();
				Assert.Same(layer, nx.Layers.Selected());
				// Comments, title, subject and author belong to the Layers collection, not to any
				// single layer.
				nx.Layers.Comments = "c";
				nx.Layers.Title = "t";
				nx.Layers.Subject = "s";
				nx.Layers.Author = "a";
				Assert.Equal(("c", "t", "s", "a"), (nx.Layers.Comments, nx.Layers.Title, nx.Layers.Subject, nx.Layers.Author));
			}
		}

		[Fact]
		public void ElementsKeepTheirGeneralProperties()
		{
			using (var nx = new NotateXpress())
			{
				var layer = AddLayer(nx);
				// The flags are set in the initializer, before the element joins a layer.
				var polygon = new PolygonTool { Locked = true, Visible = false, ShowHandles = false, Moveable = false, Sizeable = false, Fixed = true, ToolTipText = "tip" };
				polygon.SetPoints(new[] { new Point(0, 0), new Point(10, 0), new Point(5, 8) });
				layer.Elements.Add(polygon);
				Assert.Equal((true, false, false, false, false, true, "tip"),
					(polygon.Locked, polygon.Visible, polygon.ShowHandles, polygon.Moveable, polygon.Sizeable, polygon.Fixed, polygon.ToolTipText));
				Assert.Equal(3, polygon.NumberPoints);
				// The box is derived from the points: x runs from 0 to 10 and y from 0 to 8,
				// giving (0,0,10,8).
				Assert.Equal(new Rectangle(0, 0, 10, 8), polygon.BoundingRectangle);
				// CreateTime is in local time, taken when the element was made, so it falls within
				// the last minute.
				Assert.InRange(polygon.CreateTime, DateTime.Now.AddMinutes(-1), DateTime.Now);
				polygon.Locked = false;
				Assert.False(polygon.Locked);
			}
		}

		[Fact]
		public void UserDataIsKeptOnPageLayerElementAndGroup()
		{
			using (var nx = new NotateXpress())
			{
				var layer = AddLayer(nx);
				var element = AddRectangle(layer, 0, 0);
				var group = new Group();
				layer.Groups.Add(group);
				// Each holder is reduced to the same five operations, so one loop checks page,
				// layer, element and group alike. The first and next lambdas return (value, key);
				// the out variable is assigned before the tuple reads it, because tuple elements
				// are evaluated left to right.
				var holders = new (Action<string, string> add, Func<string, string> find, Func<(string, string)> first, Func<(string, string)> next, Action<string> delete)[]
				{
					(nx.UserDataAdd, nx.UserDataFind, () => (nx.UserDataFindFirst(out var k), k), () => (nx.UserDataFindNext(out var k), k), nx.UserDataDelete),
					(layer.UserDataAdd, layer.UserDataFind, () => (layer.UserDataFindFirst(out var k), k), () => (layer.UserDataFindNext(out var k), k), layer.UserDataDelete),
					(element.UserDataAdd, element.UserDataFind, () => (element.UserDataFindFirst(out var k), k), () => (element.UserDataFindNext(out var k), k), element.UserDataDelete),
					(group.UserDataAdd, group.UserDataFind, () => (group.UserDataFindFirst(out var k), k), () => (group.UserDataFindNext(out var k), k), group.UserDataDelete),
				};
				foreach (var h in holders)
				{
					h.add("sayi", "12");
					h.add("tarih", "2024");
					Assert.Equal("12", h.find("sayi"));
					// FindFirst and FindNext give the two items in turn. FindNext past the last
					// item throws ItemNotFoundException, as Find does after Delete.
					Assert.Equal(("12", "sayi"), h.first());
					Assert.Equal(("2024", "tarih"), h.next());
					Assert.Throws<ItemNotFoundException>(() => h.next());
					h.delete("sayi");
					Assert.Throws<ItemNotFoundException>(() => h.find("sayi"));
				}
			}
		}

		[Fact]
		public void SettingsReadBackAsSet()
		{
			using (var nx = new NotateXpress())
			{
				// Every setting is written before any is read back, so a setter that overwrote
				// another setting would show up.
				nx.Debug = true;
				nx.DebugLogFile = "nx.log";
				nx.DebugErrorLevel = DebugErrorLevelInfo.Debug;
				nx.InteractMode = AnnotationMode.Interactive;
				nx.AllowPaint = false;
				nx.Update = false;
				nx.FontScaling = FontScaling.ResolutionY;
				nx.LineScaling = LineScaling.ResolutionX;
				nx.MultiLineEdit = true;
				nx.RecalibrateXdpi = 150;
				nx.RecalibrateYdpi = 200;
				nx.ToolTipTimeEdit = 5;
				nx.ToolTipTimeInteractive = 6;
				nx.TextToolArrows = true;
				nx.PageNumber = 3;
				nx.NoteIcon = (IntPtr)12;
				// Turning off the Select cursor leaves Move on, as GetUseCursorType reads true for
				// Move below.
				nx.SetUseCursorType(CursorSelection.Select, false);
				nx.SetUseCustomCursorType(CursorSelection.Move, AnnotationTool.TextTool, (IntPtr)77);
				Assert.Equal((true, "nx.log", DebugErrorLevelInfo.Debug, AnnotationMode.Interactive, false, false),
					(nx.Debug, nx.DebugLogFile, nx.DebugErrorLevel, nx.InteractMode, nx.AllowPaint, nx.Update));
				Assert.Equal((FontScaling.ResolutionY, LineScaling.ResolutionX, true, 150, 200, 5, 6, true, 3),
					(nx.FontScaling, nx.LineScaling, nx.MultiLineEdit, nx.RecalibrateXdpi, nx.RecalibrateYdpi, nx.ToolTipTimeEdit, nx.ToolTipTimeInteractive, nx.TextToolArrows, nx.PageNumber));
				Assert.Equal(((IntPtr)12, false, true, (IntPtr)77),
					(nx.NoteIcon, nx.GetUseCursorType(CursorSelection.Select), nx.GetUseCursorType(CursorSelection.Move), nx.GetUseCustomCursorType(CursorSelection.Move, AnnotationTool.TextTool)));
			}
		}

		[Fact]
		public void AboutBoxOpensItsDialog()
		{
			using (var nx = new NotateXpress())
			{
				// AboutBox shows a modal dialog and blocks. The Idle handler, run by that dialog's
				// message loop, records each modal form's title and closes the form so the call
				// can return.
				string title = null;
				EventHandler close = (s, e) =>
				{
					foreach (var form in Application.OpenForms.Cast<Form>().Where(f => f.Modal).ToList())
					{
						title = form.Text;
						form.Close();
					}
				};
				Application.Idle += close;
				try
				{
					nx.AboutBox();
				}
				finally
				{
					// The handler is detached even if AboutBox throws, so it cannot close forms in
					// later tests on this thread.
					Application.Idle -= close;
				}
				Assert.StartsWith("About", title);
			}
		}

		[Fact]
		public void TheWorkerRaisesItsEvents()
		{
			using (var nx = new NotateXpress())
			{
				var current = new List<Layer>();
				int changes = 0;
				Group destroyed = null;
				// Handlers are attached before any layer exists, so events raised while adding
				// layers are counted too.
				nx.CurrentLayerChange += (s, e) => current.Add(e.Layer);
				nx.AnnotationsChanged += (s, e) => changes++;
				nx.UserGroupDestroyed += (s, e) => destroyed = e.Group;
				var first = AddLayer(nx, "first");
				AddLayer(nx, "second");
				// Selecting first must be the last layer change, whatever adding the two layers
				// raised before it.
				first.Select();
				Assert.Same(first, current.Last());
				AddRectangle(first, 0, 0);
				// A count of exactly 1 means the rectangle was the only change: adding the layers
				// and selecting one raised no AnnotationsChanged.
				Assert.Equal(1, changes);
				var group = new Group();
				first.Groups.Add(group);
				// Removing the group raises UserGroupDestroyed with the very instance that was
				// removed.
				first.Groups.Remove(group);
				Assert.Same(group, destroyed);

				// A second component loading these bytes raises LayerRestored once per layer, in
				// the order the layers were saved.
				var bytes = nx.Layers.SaveToByteArray(new SaveOptions());
				using (var other = new NotateXpress())
				{
					var restored = new List<string>();
					other.LayerRestored += (s, e) => restored.Add(e.Layer.Name);
					other.Layers.FromByteArray(bytes, new LoadOptions());
					Assert.Equal(new[] { "first", "second" }, restored);
				}
			}
		}
	}
}
