// Stand-in for the native annotation worker (see WorkerImports.cs): saving and loading
// annotations, all layers or one, to a file or to bytes (a stream goes through bytes).
// The worker writes one format of its own, whatever annotation type is asked for:
// the magic "DRNXANN" and a version byte, then the mapping size, the page's data and the
// layers with their elements and groups. Data without the magic is not an annotation file.
namespace Drarivan.NotateXpressSdk
{
    using System;
    using System.Collections.Generic;
    using System.Drawing;
    using System.IO;
    using System.Linq;
    using System.Text;

    internal partial class WorkerImports
    {
        private static readonly byte[] Magic = Encoding.ASCII.GetBytes("DRNXANN");
        private const byte FormatVersion = 1;
        // the layer collection's document strings (Author, Comments, Subject, Title)
        private static readonly int[] DocumentStrings = { 768, 769, 770, 771 };

        #region writing
        private static byte[] Save(Instance n, IList<LayerState> layers, bool page)
        {
            var ms = new MemoryStream();
            var w = new BinaryWriter(ms, Encoding.UTF8);
            w.Write(Magic);
            w.Write(FormatVersion);
            w.Write(n.MapWidth);
            w.Write(n.MapHeight);
            w.Write(page);
            if (page)
            {
                WriteUserData(w, n.SaveUserData ? n.Data : new UserData());
                foreach (var id in DocumentStrings) w.Write(n.DefaultStrings.TryGetValue(id, out var s) ? s : "");
                w.Write(layers.IndexOf(n.Current));
            }
            w.Write(layers.Count);
            foreach (var l in layers) WriteLayer(w, n, l);
            w.Flush();
            return ms.ToArray();
        }

        private static void WriteUserData(BinaryWriter w, UserData d)
        {
            w.Write(d.Items.Count);
            foreach (var kv in d.Items)
            {
                w.Write(kv.Key);
                w.Write(kv.Value);
            }
        }

        private static void WriteAttrs(BinaryWriter w, Dictionary<int, object> attrs)
        {
            w.Write(attrs.Count);
            foreach (var kv in attrs)
            {
                w.Write(kv.Key);
                switch (kv.Value)
                {
                    case bool b: w.Write((byte)1); w.Write(b); break;
                    case string s: w.Write((byte)2); w.Write(s); break;
                    default: w.Write((byte)0); w.Write(ToLong(kv.Value)); break;
                }
            }
        }

        private static void WriteLayer(BinaryWriter w, Instance n, LayerState l)
        {
            WriteAttrs(w, l.Attrs);
            w.Write(l.Password);
            WriteUserData(w, n.SaveUserData ? l.Data : new UserData());
            w.Write(l.Elements.Count);
            foreach (var e in l.Elements)
            {
                w.Write(e.Type);
                w.Write(e.Rect.Left); w.Write(e.Rect.Top); w.Write(e.Rect.Right); w.Write(e.Rect.Bottom);
                w.Write(e.Points.Count);
                foreach (var p in e.Points) { w.Write(p.X); w.Write(p.Y); }
                WriteAttrs(w, e.Attrs);
                w.Write(e.Font != null);
                if (e.Font != null)
                {
                    w.Write(e.Font.Name); w.Write(e.Font.Size); w.Write((int)e.Font.Unit); w.Write((int)e.Font.Style);
                    w.Write(e.Font.GdiCharSet); w.Write(e.Font.GdiVerticalFont);
                }
                w.Write(e.Dib?.Length ?? 0);
                if (e.Dib != null) w.Write(e.Dib);
                WriteUserData(w, n.SaveUserData ? e.Data : new UserData());
                w.Write(e.Created.ToBinary());
            }
            w.Write(l.Groups.Count);
            foreach (var g in l.Groups)
            {
                w.Write(g.Name); w.Write(g.UserLong); w.Write(g.UserString); w.Write(g.Yoked);
                w.Write(g.Members.Count);
                foreach (var id in g.Members) w.Write(l.Elements.IndexOf(l.Find(id)));
                WriteUserData(w, n.SaveUserData ? g.Data : new UserData());
            }
        }
        #endregion

        #region reading
        private sealed class Annotations
        {
            internal int MapWidth, MapHeight, Current = -1;
            internal bool Page;
            internal UserData Data = new UserData();
            internal string[] Strings = new string[DocumentStrings.Length];
            internal List<LayerState> Layers = new List<LayerState>();
        }

        // reads the worker's format; null when the data is not an annotation file
        private static Annotations Read(Instance n, byte[] data)
        {
            if (data == null || data.Length < Magic.Length + 1 || !data.Take(Magic.Length).SequenceEqual(Magic) || data[Magic.Length] != FormatVersion)
                return null;
            try
            {
                var r = new BinaryReader(new MemoryStream(data, Magic.Length + 1, data.Length - Magic.Length - 1), Encoding.UTF8);
                var a = new Annotations { MapWidth = r.ReadInt32(), MapHeight = r.ReadInt32(), Page = r.ReadBoolean() };
                if (a.Page)
                {
                    a.Data = ReadUserData(r);
                    for (int i = 0; i < a.Strings.Length; i++) a.Strings[i] = r.ReadString();
                    a.Current = r.ReadInt32();
                }
                int count = r.ReadInt32();
                for (int i = 0; i < count; i++) a.Layers.Add(ReadLayer(r, n));
                return a;
            }
            catch (Exception ex) when (ex is EndOfStreamException || ex is IOException || ex is ArgumentException)
            {
                return null;
            }
        }

        private static UserData ReadUserData(BinaryReader r)
        {
            var d = new UserData();
            int count = r.ReadInt32();
            for (int i = 0; i < count; i++) d.Items[r.ReadString()] = r.ReadString();
            return d;
        }

        private static Dictionary<int, object> ReadAttrs(BinaryReader r)
        {
            var attrs = new Dictionary<int, object>();
            int count = r.ReadInt32();
            for (int i = 0; i < count; i++)
            {
                int key = r.ReadInt32();
                byte tag = r.ReadByte();
                attrs[key] = tag == 1 ? r.ReadBoolean() : tag == 2 ? r.ReadString() : (object)r.ReadInt64();
            }
            return attrs;
        }

        private static LayerState ReadLayer(BinaryReader r, Instance n)
        {
            var l = NewLayer(n);
            l.Attrs = ReadAttrs(r);
            l.Password = r.ReadString();
            l.Data = ReadUserData(r);
            int count = r.ReadInt32();
            for (int i = 0; i < count; i++)
            {
                var e = new ElemState { Id = n.NewId(), Type = r.ReadInt32() };
                e.Rect = Rectangle.FromLTRB(r.ReadInt32(), r.ReadInt32(), r.ReadInt32(), r.ReadInt32());
                int points = r.ReadInt32();
                for (int p = 0; p < points; p++) e.Points.Add(new Point(r.ReadInt32(), r.ReadInt32()));
                e.Attrs = ReadAttrs(r);
                if (r.ReadBoolean())
                {
                    string name = r.ReadString();
                    float size = r.ReadSingle();
                    var unit = (GraphicsUnit)r.ReadInt32();
                    var style = (FontStyle)r.ReadInt32();
                    e.Font = new Font(name, size, style, unit, r.ReadByte(), r.ReadBoolean());
                }
                int dib = r.ReadInt32();
                if (dib > 0) e.Dib = r.ReadBytes(dib);
                e.Data = ReadUserData(r);
                e.Created = DateTime.FromBinary(r.ReadInt64());
                l.Elements.Add(e);
            }
            count = r.ReadInt32();
            for (int i = 0; i < count; i++)
            {
                var g = new GroupState { Id = n.NewId(), Name = r.ReadString(), UserLong = r.ReadInt64(), UserString = r.ReadString(), Yoked = r.ReadBoolean() };
                int members = r.ReadInt32();
                for (int m = 0; m < members; m++)
                {
                    var e = l.Elements[r.ReadInt32()];
                    e.GroupId = g.Id;
                    g.Members.Add(e.Id);
                }
                g.Data = ReadUserData(r);
                l.Groups.Add(g);
            }
            return l;
        }

        // brings the loaded layers into the instance and tells the wrapper
        private static int Load(Instance n, byte[] data, bool allLayers, bool append, out int layerId)
        {
            layerId = 0;
            var a = Read(n, data);
            if (a == null) return NXERR_INVALIDANNOTATION;
            var layers = allLayers ? a.Layers : a.Layers.Take(1).ToList();
            if (layers.Count == 0 && !allLayers) return NXERR_INVALIDANNOTATION;
            // coordinates saved on an image of another size are mapped to the current one
            if (a.MapWidth > 0 && a.MapHeight > 0 && n.MapWidth > 0 && n.MapHeight > 0 && (a.MapWidth != n.MapWidth || a.MapHeight != n.MapHeight))
            {
                var from = new Rectangle(0, 0, a.MapWidth, a.MapHeight);
                var to = new Rectangle(0, 0, n.MapWidth, n.MapHeight);
                foreach (var e in layers.SelectMany(l => l.Elements)) MoveElement(e, from, to);
            }
            else if (n.MapWidth == 0 && n.MapHeight == 0)
            {
                n.MapWidth = a.MapWidth;
                n.MapHeight = a.MapHeight;
            }
            if (!n.LoadUserData)
            {
                foreach (var l in layers)
                {
                    l.Data = new UserData();
                    foreach (var e in l.Elements) e.Data = new UserData();
                    foreach (var g in l.Groups) g.Data = new UserData();
                }
                a.Data = new UserData();
            }
            if (!append && allLayers) n.Layers.Clear();
            n.Layers.AddRange(layers);
            if (allLayers && a.Page)
            {
                if (!append) n.Data = a.Data;
                for (int i = 0; i < DocumentStrings.Length; i++) n.DefaultStrings[DocumentStrings[i]] = a.Strings[i];
            }
            n.Current = layers.Count == 0 ? n.Current
                : allLayers && a.Current >= 0 && a.Current < layers.Count ? layers[a.Current] : layers[layers.Count - 1];
            if (n.Current != null && !n.Layers.Contains(n.Current)) n.Current = null;
            layerId = layers.Count > 0 ? layers[0].Id : 0;
            // the wrapper rebuilds its layers, elements and groups, then hears of each layer
            n.LayersCollection?.Invoke(0);
            foreach (var l in layers) n.LayerRestored?.Invoke(n.Handle.ToInt32(), l.Id);
            RaiseCurrentLayerChange(n);
            RaiseAnnotationsChanged(n);
            return NXERR_NONE;
        }
        #endregion

        #region the calls
        public static int WrkrSaveStream(IntPtr notateId, out object bytes)
        {
            var n = Get(notateId);
            bytes = null;
            if (n == null) return NXERR_SDKNOTINIT;
            bytes = Save(n, n.Layers, true);
            return NXERR_NONE;
        }

        public static int WrkrSaveLayerStream(IntPtr notateId, int layerId, out object bytes)
        {
            object b = null;
            int r = WithLayer(notateId, layerId, (n, l) => { b = Save(n, new List<LayerState> { l }, false); return NXERR_NONE; });
            bytes = b;
            return r;
        }

        public static int WrkrLoadStream(IntPtr notateId, ref object bytes, bool append)
        {
            var n = Get(notateId);
            if (n == null) return NXERR_SDKNOTINIT;
            return Load(n, bytes as byte[], true, append, out _);
        }

        public static int WrkrLoadLayerStream(IntPtr notateId, out int layerId, ref object bytes)
        {
            var n = Get(notateId);
            layerId = 0;
            if (n == null) return NXERR_SDKNOTINIT;
            return Load(n, bytes as byte[], false, true, out layerId);
        }

        public static int WrkrStoreAnnotation(IntPtr notateId, string fileName, bool spare1, bool spare2)
        {
            var n = Get(notateId);
            if (n == null) return NXERR_SDKNOTINIT;
            try
            {
                File.WriteAllBytes(fileName, Save(n, n.Layers, true));
            }
            catch (Exception ex) when (ex is IOException || ex is UnauthorizedAccessException || ex is ArgumentException || ex is System.NotSupportedException)
            {
                return NXERR_FILEWRITE;
            }
            return NXERR_NONE;
        }

        public static int WrkrRetrieveAnnotation(IntPtr notateId, string fileName)
        {
            var n = Get(notateId);
            if (n == null) return NXERR_SDKNOTINIT;
            byte[] data;
            try
            {
                data = File.ReadAllBytes(fileName);
            }
            catch (Exception ex) when (ex is IOException || ex is UnauthorizedAccessException || ex is ArgumentException || ex is System.NotSupportedException)
            {
                return NXERR_FILEOPEN;
            }
            return Load(n, data, true, false, out _);
        }
        #endregion
    }
}
