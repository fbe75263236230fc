// Part of the stand-in for the PDF-editing library (see XCPro35_Defs.cs): the outline (bookmark) tree
// and the removal of named destinations. Item handles are per document; 1 is the invisible root.
using System;
using System.Collections.Generic;
using System.Runtime.InteropServices;
using PdfSharp.Drawing;
using PdfSharp.Pdf;
using PdfSharp.Pdf.Advanced;

namespace XCPro35Demo
{
    public static partial class XCPro35_Defs
    {
        /// <summary>
        /// Item handles are indexes into the document's Items list. Handle finds a PdfSharp
        /// PdfOutline there and appends it when it is new. Item rejects handles below 2, handles
        /// out of range and slots that were cleared, and deleting an item nulls the slots of it and
        /// of its descendants. Each public entry point runs its work through Run, and the out and
        /// ref results are written only after Run returns. Apply writes a PXCp_BMInfo onto an
        /// outline as either a URI action or a page destination; an insert whose Apply throws takes
        /// the new outline out again. URL strings handed back by BMGetItemInfo are allocated with
        /// StringToHGlobalUni and recorded in d.Owned. ResolveNamedDests gathers names from /Dests
        /// and from the /Names /Dests tree, replaces named /Dest and GoTo /D entries with a copy of
        /// the explicit array, and drops any entry it cannot resolve.
        /// </summary>
        public enum PXCp_OutlinePos { PBM_CHILD, PBM_NEXT, PBM_APPEND }

        // DestType: 0 XYZ, 1 Fit, 2 FitH, 3 FitV, 4 FitR, 5 FitB, 6 FitBH, 7 FitBV; PageNumber 0-based;
        // URL (UTF-16, LengthOfURL characters) makes the item a web link instead.
        [StructLayout(LayoutKind.Sequential)]
        public struct PXCp_BMDestination
        {
            public int DestType;
            public int Mask;
            public double Left, Top, Right, Bottom, Zoom;
            public int PageNumber;
            public IntPtr URL;
            public int LengthOfURL;
        }

        // TitleW = 0: only LengthOfTitle is returned; else the title and a NUL are copied there.
        // Style: 1 italic, 2 bold; Color 0x00BBGGRR.
        [StructLayout(LayoutKind.Sequential)]
        public struct PXCp_BMInfo
        {
            public int cbSize;
            public int Mask;
            public IntPtr TitleW;
            public int LengthOfTitle;
            public int bOpen;
            public int Style;
            public int Color;
            public PXCp_BMDestination Destination;
        }

        static PdfOutline Item(Doc d, int item)
        {
            if (item < 2 || item >= d.Items.Count || d.Items[item] == null) throw new ArgumentException("No outline item " + item);
            return d.Items[item];
        }

        static int Handle(Doc d, PdfOutline o)
        {
            int i = d.Items.IndexOf(o);
            if (i < 0) { d.Items.Add(o); i = d.Items.Count - 1; }
            return i;
        }

        static PdfOutlineCollection Children(Doc d, int item) => item == 1 ? d.Pdf.Outlines : Item(d, item).Outlines;
        static PdfOutlineCollection Siblings(Doc d, PdfOutline o) => o.Parent != null ? o.Parent.Outlines : d.Pdf.Outlines;

        public static int PXCp_GetRootBMItem(int pdf, out int root)
        {
            root = 1;
            return Run(pdf, d => 0, false);
        }

        public static int PXCp_BMGetItem(int pdf, int item, PXCp_OutlinePos pos, out int result)
        {
            int res = 0;
            int r = Run(pdf, d =>
            {
                PdfOutline found = null;
                if (pos == PXCp_OutlinePos.PBM_CHILD)
                {
                    PdfOutlineCollection c = Children(d, item);
                    if (c.Count > 0) found = c[0];
                }
                else if (pos == PXCp_OutlinePos.PBM_NEXT && item != 1)
                {
                    PdfOutline o = Item(d, item);
                    PdfOutlineCollection c = Siblings(d, o);
                    int i = c.IndexOf(o);
                    if (i >= 0 && i + 1 < c.Count) found = c[i + 1];
                }
                if (found == null) return ERR_NOTFOUND;
                res = Handle(d, found);
                return 0;
            }, false);
            result = res;
            return r;
        }

        public static int PXCp_BMGetItemInfo(int pdf, int item, ref PXCp_BMInfo info)
        {
            PXCp_BMInfo bm = info;
            int r = Run(pdf, d =>
            {
                if (item == 1) { bm.LengthOfTitle = 0; bm.bOpen = 1; return 0; }
                PdfOutline o = Item(d, item);
                string title = o.Title ?? "";
                if (bm.TitleW == IntPtr.Zero) bm.LengthOfTitle = title.Length;
                else
                {
                    int n = Math.Min(title.Length, bm.LengthOfTitle);
                    Marshal.Copy((title.Substring(0, n) + "\0").ToCharArray(), 0, bm.TitleW, n + 1);
                }
                bm.bOpen = o.Opened ? 1 : 0;
                bm.Style = (int)o.Style;
                XColor c = o.TextColor;
                bm.Color = c.IsEmpty ? 0 : c.R | c.G << 8 | c.B << 16;
                var dest = new PXCp_BMDestination { DestType = (int)o.PageDestinationType, PageNumber = -1 };
                if (o.DestinationPage != null)
                    for (int i = 0; i < d.Pdf.PageCount; i++)
                        if (d.Pdf.Pages[i].Reference == o.DestinationPage.Reference) dest.PageNumber = i;
                dest.Left = Num(o.Left); dest.Top = Num(o.Top); dest.Right = Num(o.Right); dest.Bottom = Num(o.Bottom); dest.Zoom = Num(o.Zoom);
                PdfDictionary action = o.Elements.GetDictionary("/A");
                if (action != null && action.Elements.GetName("/S") == "/URI")
                {
                    string url = action.Elements.GetString("/URI");
                    dest.URL = Marshal.StringToHGlobalUni(url);
                    dest.LengthOfURL = url.Length;
                    d.Owned.Add(dest.URL);
                }
                bm.Destination = dest;
                return 0;
            }, false);
            info = bm;
            return r;
        }

        static double Num(double? v) => v.HasValue && !double.IsNaN(v.Value) ? v.Value : 0;

        static void Apply(Doc d, PdfOutline o, PXCp_BMInfo info)
        {
            o.Title = info.TitleW == IntPtr.Zero ? "" : Marshal.PtrToStringUni(info.TitleW, info.LengthOfTitle);
            o.Opened = info.bOpen != 0;
            o.Style = (PdfOutlineStyle)(info.Style & 3);
            o.TextColor = XColor.FromArgb(info.Color & 0xFF, (info.Color >> 8) & 0xFF, (info.Color >> 16) & 0xFF);
            PXCp_BMDestination dest = info.Destination;
            o.Elements.Remove("/A");
            o.Elements.Remove("/Dest");
            if (dest.URL != IntPtr.Zero)
            {
                o.DestinationPage = null;
                var action = new PdfDictionary(d.Pdf);
                action.Elements.SetName("/S", "/URI");
                action.Elements.SetString("/URI", Marshal.PtrToStringUni(dest.URL, dest.LengthOfURL));
                o.Elements["/A"] = action;
                return;
            }
            o.DestinationPage = Page(d, dest.PageNumber);
            o.PageDestinationType = (PdfPageDestinationType)dest.DestType;
            o.Left = dest.Left; o.Top = dest.Top; o.Right = dest.Right; o.Bottom = dest.Bottom;
            o.Zoom = dest.Zoom;
        }

        // PBM_APPEND / PBM_CHILD: last / first child of item; PBM_NEXT: right after item.
        public static int PXCp_BMInsertItem(int pdf, int item, PXCp_OutlinePos pos, out int newItem, ref PXCp_BMInfo info)
        {
            int res = 0;
            PXCp_BMInfo bm = info;
            int r = Run(pdf, d =>
            {
                var o = new PdfOutline();
                if (pos == PXCp_OutlinePos.PBM_NEXT)
                {
                    PdfOutline at = Item(d, item);
                    PdfOutlineCollection c = Siblings(d, at);
                    c.Insert(c.IndexOf(at) + 1, o);
                }
                else
                {
                    PdfOutlineCollection c = Children(d, item);
                    if (pos == PXCp_OutlinePos.PBM_CHILD) c.Insert(0, o); else c.Add(o);
                }
                try { Apply(d, o, bm); }
                catch { Siblings(d, o).Remove(o); throw; }
                res = Handle(d, o);
                return 0;
            });
            newItem = res;
            return r;
        }

        public static int PXCp_BMSetItemInfo(int pdf, int item, ref PXCp_BMInfo info)
        {
            PXCp_BMInfo bm = info;
            return Run(pdf, d => { Apply(d, Item(d, item), bm); return 0; });
        }

        // Removes the item with its children; their handles become invalid.
        public static int PXCp_BMDeleteItem(int pdf, int item) =>
            Run(pdf, d =>
            {
                PdfOutline o = Item(d, item);
                Siblings(d, o).Remove(o);
                var gone = new Stack<PdfOutline>(new[] { o });
                while (gone.Count > 0)
                {
                    PdfOutline g = gone.Pop();
                    int i = d.Items.IndexOf(g);
                    if (i > 0) d.Items[i] = null;
                    foreach (PdfOutline k in g.Outlines) gone.Push(k);
                }
                return 0;
            });

        // /Count of an item (or the root) from its children, set before a save (PDFsharp writes back the counts
        // it read): open, the number of visible descendants; closed, minus those opening it shows; none without
        // children. Returns the number visible below the item.
        static int SetCounts(PdfDictionary item, PdfOutlineCollection children, bool open)
        {
            int n = 0;
            foreach (PdfOutline o in children) n += 1 + SetCounts(o, o.Outlines, o.Opened);
            if (n == 0) item.Elements.Remove("/Count");
            else item.Elements.SetInteger("/Count", open ? n : -n);
            return open ? n : 0;
        }

        // Named destinations: references by name in outlines and links are replaced by the explicit
        // destination, then the catalog's /Dests and /Names /Dests go.
        public static int PXCp_OptimizeRemoveNamedDests(int pdf) => Run(pdf, d => { ResolveNamedDests(d, true); return 0; });

        internal static void ResolveNamedDests(Doc d, bool remove)
        {
            PdfCatalog catalog = d.Pdf.Internals.Catalog;
            var names = new Dictionary<string, PdfItem>();
            PdfDictionary old = catalog.Elements.GetDictionary("/Dests");
            if (old != null)
                foreach (string k in old.Elements.Keys) names[k.Substring(1)] = old.Elements.GetValue(k);
            PdfDictionary nameDict = catalog.Elements.GetDictionary("/Names");
            PdfDictionary tree = nameDict?.Elements.GetDictionary("/Dests");
            if (tree != null) ReadNameTree(tree, names);
            foreach (PdfObject obj in d.Pdf.Internals.GetAllObjects())
                if (obj is PdfDictionary dict)
                {
                    Resolve(dict, "/Dest", names);
                    PdfDictionary a = dict.Elements.GetDictionary("/A");
                    if (a != null && a.Elements.GetName("/S") == "/GoTo") Resolve(a, "/D", names);
                }
            if (!remove) return;
            catalog.Elements.Remove("/Dests");
            if (nameDict != null)
            {
                nameDict.Elements.Remove("/Dests");
                if (nameDict.Elements.Count == 0) catalog.Elements.Remove("/Names");
            }
        }

        static void ReadNameTree(PdfDictionary node, Dictionary<string, PdfItem> names)
        {
            PdfArray pairs = node.Elements.GetArray("/Names");
            if (pairs != null)
                for (int i = 0; i + 1 < pairs.Elements.Count; i += 2)
                    names[pairs.Elements.GetString(i)] = pairs.Elements[i + 1];
            PdfArray kids = node.Elements.GetArray("/Kids");
            if (kids != null)
                for (int i = 0; i < kids.Elements.Count; i++) ReadNameTree(kids.Elements.GetDictionary(i), names);
        }

        static void Resolve(PdfDictionary dict, string key, Dictionary<string, PdfItem> names)
        {
            PdfItem v = dict.Elements.GetValue(key);
            string name = v is PdfName n ? n.Value.Substring(1) : v is PdfString s ? s.Value : null;
            if (name == null) return;
            PdfItem target;
            if (!names.TryGetValue(name, out target)) { dict.Elements.Remove(key); return; }
            if (target is PdfReference r) target = r.Value;
            if (target is PdfDictionary td) target = td.Elements.GetValue("/D");
            if (target is PdfReference r2) target = r2.Value;
            if (target is PdfArray arr) dict.Elements[key] = arr.Clone();
            else dict.Elements.Remove(key);
        }
    }
}
