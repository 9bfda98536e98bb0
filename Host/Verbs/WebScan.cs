/*
 * Exercises the PELMEVEL WebScan library through the webscan alias: a viewer, a training canvas
 * that builds a template, template and catalogue round trips, and the trainer field lists. Each
 * windowed verb builds a control, wraps it in WebScanForm and runs a fixed script in the form's
 * Shown handler, printing what each step returns; a timer then closes the window. TrainCanvas
 * feeds synthetic mouse events to the canvas, so context menus and field events arise as they
 * would for a user. Verb_webtrain answers those events and fills an OcrTemplateDocument with them.
 * The file verbs load, save and reload data to compare or report it.
 */
extern alias webscan;
using System;
using System.Drawing;
using System.IO;
using System.Linq;
using System.Windows.Forms;
using System.Xml;
using webscan::PELMEVEL.TrainerLib;
using webscan::PELMEVEL.WebScan.Lib;
using webscan::PELMEVEL.WebScan.Lib.Controls;
using webscan::PELMEVEL.WebScan.TemplateManagement;
using DrawingRectangle = webscan::PELMEVEL.WebScan.Lib.Drawing.DrawingRectangle;
using RectangleDrawType = webscan::PELMEVEL.WebScan.Lib.Drawing.RectangleDrawType;

namespace Host
{
    /// <summary>The training canvas with the user's mouse: drags and right-clicks as the trainer's user makes them.</summary>
    class TrainCanvas : ScrollPictureBox
    {
        public TrainCanvas(bool invoice) : base(invoice) { }
        /// <summary>
        /// Page points become control points by adding ImageOffset. The canvas then receives a
        /// left-button down, move and up, which it handles as one drag. For example, with
        /// ImageOffset (10,20), page (300,60) is pressed at control (310,80).
        /// </summary>
        public void Drag(Point page1, Point page2)
        {
            Point a = page1 + (Size)ImageOffset, b = page2 + (Size)ImageOffset;
            OnMouseDown(new MouseEventArgs(MouseButtons.Left, 1, a.X, a.Y, 0));
            OnMouseMove(new MouseEventArgs(MouseButtons.Left, 0, b.X, b.Y, 0));
            OnMouseUp(new MouseEventArgs(MouseButtons.Left, 1, b.X, b.Y, 0));
        }
        /// <summary>
        /// Sends only a right-button mouse-down; the canvas reacts to that event.
        /// </summary>
        public void RightClick(Point page) { var a = page + (Size)ImageOffset; OnMouseDown(new MouseEventArgs(MouseButtons.Right, 1, a.X, a.Y, 0)); }
        /// <summary>Clicks the context-menu item whose text starts with the given words.</summary>
        public bool Choose(string text)
        {
            // Takes the first item in menu order whose text starts with the given words. When no
            // item matches, nothing is clicked and false is returned.
            var item = ContextMenu.MenuItems.Cast<MenuItem>().FirstOrDefault(m => m.Text.StartsWith(text));
            item?.PerformClick();
            return item != null;
        }
    }

    static partial class Program
    {
        /// <summary>webview TIFF [RECTS] [SECONDS]: 016's web viewer on TIFF handed over as Base64, field rectangles from
        /// RECTS ("name-{X=..,Y=..,Width=..,Height=..}|page;..."): paging, zoom in/out/rect/fit, rotate.</summary>
        static int Verb_webview(string[] args)
        {
            // The whole file is handed over as one Base64 string.
            var web = new ScrollPictureBoxWeb { Dock = DockStyle.Fill, SetImageFileStream = Convert.ToBase64String(File.ReadAllBytes(args[0])) };
            // With no RECTS argument, an empty string is passed.
            web.SetRectangleDSFromString(args.Length > 1 ? args[1] : "");
            // The inner picture box is read by state() for its size, zoom and rectangle count.
            var box = (ScrollPictureBox)web.Controls[0];
            // This is a lambda, so every call reads the current values and each printed line shows
            // the state after its step.
            Func<string> state = () => "page size " + box.Image?.Size + ", zoom " + box.CurrentZoomValue + "%, rectangles " + box.PipeLine.Rectangles.Count;
            // SECONDS is read at args[2], so RECTS must be present for it to count, e.g. webview
            // a.tif "" 5.
            var form = WebScanForm("webview " + Path.GetFileName(args[0]), web, args, 2);
            form.Shown += (s, e) =>
            {
                Console.WriteLine("load: " + web.LoadImage(0) + ", pages " + web.GetPageCount() + ", " + state());
                Console.WriteLine("next page: " + web.GotoNextPage() + ", " + state());
                Console.WriteLine("previous page: " + web.GotoPrevPage() + ", " + state());
                // The page count itself is passed as the page number, and whatever GotoPage
                // returns for it is printed.
                Console.WriteLine("page " + web.GetPageCount() + ": " + web.GotoPage(web.GetPageCount()));
                web.ZoomIn(); Console.WriteLine("zoom in: " + state());
                web.ZoomOut(); Console.WriteLine("zoom out: " + state());
                web.ZoomRect(new Rectangle(0, 0, 200, 100)); Console.WriteLine("zoom rect: " + state());
                web.ImageFitToWidthScreen(); Console.WriteLine("fit width: " + state());
                web.ImageFitToScreen(); Console.WriteLine("fit screen: " + state());
                Console.WriteLine("rotate 90: " + web.Rotate(90) + ", " + state());
                // Only the return value is printed for the 45-degree rotation.
                Console.WriteLine("rotate 45: " + web.Rotate(45));
            };
            Application.Run(form);
            return 0;
        }

        /// <summary>webtrain IMAGE invoice|document OUT.xml [SECONDS]: the training canvas on IMAGE; marks a field
        /// (answered with OnAddField), marks a second one and deletes it (OnDeleteField), then a table with a column,
        /// and saves the template made so to OUT.xml.</summary>
        static int Verb_webtrain(string[] args)
        {
            // Any value other than "invoice" selects document mode.
            bool invoice = args[1] == "invoice";
            // In invoice mode the field definitions are loaded before the canvas is created.
            if (invoice) Console.WriteLine("field definitions loaded: " + OcrFieldMgr.LoadTemplateField(null, null));
            // These names make up the menu texts, and the script later selects those texts by
            // prefix.
            string field = invoice ? "TotalAmount" : "Total", column = invoice ? "LineAmount" : "Amount", field2 = invoice ? "InvoiceNumber" : "Reference";
            var canvas = new TrainCanvas(invoice) { Dock = DockStyle.Fill };
            var doc = new OcrTemplateDocument();
            // For each action code the canvas raises, this handler adds the matching item.
            // Clicking that item calls back into the canvas, which then raises the field, table or
            // dialog events handled below.
            canvas.ClickMenuContext += (s, e) =>
            {
                if (e.ActionCode == scr.CREATE_FIELD_1) e.contextMenu.MenuItems.Add("Add field " + field, (o, a) => canvas.OnAddField(field, 1));
                if (e.ActionCode == scr.CREATE_FIELD_2) e.contextMenu.MenuItems.Add("Add field " + field2, (o, a) => canvas.OnAddField(field2, 1));
                if (e.ActionCode == scr.DELETE_FIELD) e.contextMenu.MenuItems.Add("Delete \"" + e.ActionValue + "\" from template", (o, a) => canvas.OnDeleteField((MenuItem)o));
                if (e.ActionCode == scr.ADD_TABLE) e.contextMenu.MenuItems.Add("Add table", (o, a) => canvas.OnAddTable());
                if (e.ActionCode == scr.CREATE_COLUMN_1) e.contextMenu.MenuItems.Add("Add column " + column, (o, a) => canvas.OnAddColumn());
                if (e.ActionCode == scr.SAVE_COLUMN) e.contextMenu.MenuItems.Add("Save table", (o, a) => canvas.OnSaveTable());
            };
            // The region gets the marked rectangle and the field name. The red outline uses the
            // field name as its ObjectId, and the delete handler later removes the outline by that
            // id.
            canvas.ClickAddField += (s, e) =>
            {
                var region = new OcrTemplateFieldRegion();
                region.RegionLocation.From(e.Field);
                region.TemplateRegionProperties.Name = region.RegionField.Name = e.FieldName;
                doc.FieldRegions.Add(region);
                canvas.PipeLine.AddDrawRectangle(new DrawingRectangle { ObjectId = e.FieldName, Area = e.Field, DrawType = RectangleDrawType.Outline, OutlineColor = Color.Red });
                Console.WriteLine("add field: " + e.FieldName + " " + e.Field);
            };
            canvas.ClickDeleteField += (s, e) =>
            {
                ((System.Collections.IList)doc.FieldRegions).Remove(doc.FieldRegions.FindTemplateRegion(e.FieldId));
                // The region and the outline are both removed by FieldId. The line shows whether
                // the outline existed and how many fields remain.
                Console.WriteLine("delete field: " + e.FieldId + ", rectangle removed: " + canvas.PipeLine.RemoveDrawRectangle(e.FieldId) + ", fields " + doc.FieldRegions.Count);
            };
            // The column dialog is answered without showing anything: the column name, the
            // Currency type, and ReturnCode 1.
            canvas.ClickShowDialog += (s, e) => { e.ActionValue = column; e.FieldType = OcrFieldDataType.Currency; e.ReturnCode = 1; };
            // The table is named "Lines" in both the template and its drawing object. Its columns
            // are the ones marked on FieldMgr when the save is made.
            canvas.ClickSaveTable += (s, e) =>
            {
                var table = new OcrTemplateTableRegion();
                table.RegionLocation.From(e.Table.Area);
                table.TemplateRegionProperties.Name = e.Table.ObjectId = "Lines";
                foreach (OcrTemplateColumnRegion c in canvas.FieldMgr.CurrentMarkedColumns) table.ColumnRegions.Add(c);
                doc.TableRegions.Add(table);
                Console.WriteLine("save table: " + e.Table.Area + ", columns " + string.Join(", ", e.Table.Columns.Cast<webscan::PELMEVEL.WebScan.Lib.Drawing.DrawingObject>().Select(c => c.ObjectId + " " + c.Area)));
            };
            // SECONDS is read at args[3].
            var form = WebScanForm("webtrain " + Path.GetFileName(args[0]), canvas, args, 3);
            form.Shown += (s, e) =>
            {
                canvas.Image = Image.FromFile(args[0]);
                canvas.Redraw();
                // The points are page pixels. This first drag marks the area that the first field
                // is given.
                canvas.Drag(new Point(300, 60), new Point(480, 90));
                Console.WriteLine("field marked: " + canvas.TempRectangle + ", menu: " + string.Join(" | ", canvas.ContextMenu.MenuItems.Cast<MenuItem>().Select(m => m.Text)));
                canvas.Choose("Add field " + field);
                // The second field's area contains the point (100,120) that is right-clicked next,
                // so the menu there can offer to delete it.
                canvas.Drag(new Point(50, 110), new Point(250, 140));
                canvas.Choose("Add field " + field2);
                canvas.RightClick(new Point(100, 120));
                Console.WriteLine("menu on " + field2 + ": " + string.Join(" | ", canvas.ContextMenu.MenuItems.Cast<MenuItem>().Select(m => m.Text)));
                // The "Delete" prefix matches the item text built from ActionValue.
                canvas.Choose("Delete");
                // The table area covers (40,200)-(520,400). The column drag and the Save table
                // right-click both fall inside it.
                canvas.Drag(new Point(40, 200), new Point(520, 400));
                Console.WriteLine("table area chosen: " + canvas.Choose("Add table"));
                canvas.Drag(new Point(400, 210), new Point(500, 390));
                Console.WriteLine("column chosen: " + canvas.Choose("Add column"));
                canvas.RightClick(new Point(60, 220));
                Console.WriteLine("save chosen: " + canvas.Choose("Save table"));
                // The file is saved whether or not each Choose found its item, so the counts show
                // what the script achieved.
                doc.SaveToFile(args[2]);
                Console.WriteLine("saved: " + args[2] + ", fields " + doc.FieldRegions.Count + ", tables " + doc.TableRegions.Count);
            };
            Application.Run(form);
            return 0;
        }

        /// <summary>templatecheck TEMPLATE.xml: loads a template, saves it again, loads that back and compares.</summary>
        static int Verb_templatecheck(string[] args)
        {
            var doc = new OcrTemplateDocument();
            doc.LoadFile(args[0]);
            Console.WriteLine("loaded: fields " + string.Join(", ", doc.FieldRegions.Cast<OcrTemplateFieldRegion>().Select(r => r.RegionField.Name + " " + r.RegionLocation.GetRegionRectangle()))
                + "; tables " + string.Join(", ", doc.TableRegions.Cast<OcrTemplateTableRegion>().Select(t => t.TemplateRegionProperties.Name + " " + t.RegionLocation.GetRegionRectangle() + " columns " + string.Join("/", t.ColumnRegions.Cast<OcrTemplateColumnRegion>().Select(c => c.RegionField.Name + " " + c.RegionField.FieldDataType)))));
            // Save returns the template as a string, and that string is reloaded from memory
            // rather than from the file.
            string saved = doc.Save();
            var again = new OcrTemplateDocument();
            again.LoadTemplateData(saved);
            // Equal means a second save reproduces the first save exactly; the input file is not
            // compared.
            bool same = again.Save() == saved;
            Console.WriteLine("saved and loaded back: " + (same ? "equal" : "different"));
            return same ? 0 : 1;
        }

        /// <summary>catalogue CATALOGUE.xml [add=GROUP,GROUPID,DOCUMENT,DOCID,IMAGE,TEMPLATE] [delete=GROUP]...: the template
        /// catalogue (groups and their documents); reports documents whose file is missing. With options it adds and deletes
        /// groups, saves the catalogue to CATALOGUE.xml and reads it back.</summary>
        static int Verb_catalogue(string[] args)
        {
            var xml = new XmlDocument();
            xml.Load(args[0]);
            var groups = new OcrGroupCollection();
            groups.Load(xml.DocumentElement);
            foreach (var op in args.Skip(1))
            {
                // Split the same way as in Verb_image. An "add=" value needs all six items, in
                // this order: GROUP,GROUPID,DOCUMENT,DOCID,IMAGE,TEMPLATE.
                var v = op.Substring(op.IndexOf('=') + 1).Split(',');
                if (op.StartsWith("add="))
                {
                    var g = new OcrGroup(v[0], v[1]);
                    g.AddDocument(new OcrDocument { Name = v[2], Id = v[3], DocumentImagePath = v[4], TemplateFilePath = v[5], GroupName = v[0] });
                    groups.Add(g);
                    Console.WriteLine("add group " + v[0] + " with document " + v[2]);
                }
                else if (op.StartsWith("delete="))
                {
                    // The group is found by name. An unknown group is reported as not found and
                    // nothing is deleted.
                    var g = groups.Find(v[0]);
                    if (g != null) groups.DeleteGroup(g);
                    Console.WriteLine("delete group " + v[0] + ": " + (g != null ? "deleted" : "not found"));
                }
            }
            // The file is saved and read back only when options were given, so the listing below
            // shows what the file now holds.
            if (args.Length > 1)
            {
                // The new groups node replaces the old root element.
                xml.ReplaceChild(groups.CreateXmlNode(xml), xml.DocumentElement);
                xml.Save(args[0]);
                Console.WriteLine("saved: " + args[0]);
                xml.Load(args[0]);
                groups = new OcrGroupCollection();
                groups.Load(xml.DocumentElement);
            }
            // Missing files are counted and listed, but the exit code stays 0.
            int missing = 0;
            foreach (OcrGroup g in groups)
                foreach (OcrDocument d in g.GroupDocuments)
                {
                    Console.WriteLine(g.Name + " (" + g.Id + ") / " + d.Name + ": template " + d.TemplateFilePath + ", image " + d.DocumentImagePath + (d.IsMissing() ? "  MISSING FILE" : ""));
                    if (d.IsMissing()) missing++;
                }
            Console.WriteLine("groups " + groups.Count + ", missing documents " + missing);
            return 0;
        }

        /// <summary>trainerfields invoice|document: the trainer's field and column list (invoices from DB/TTemplateField.xml).</summary>
        static int Verb_trainerfields(string[] args)
        {
            // Any value other than "invoice" uses the generic field manager.
            TrainerFieldCollection fields; TrainerTable table;
            if (args[0] == "invoice")
            {
                Console.WriteLine("field definitions loaded: " + OcrFieldMgr.LoadTemplateField(null, null));
                var m = new InvoiceFieldMgr(); fields = m.Fields; table = m.Table;
            }
            else { var m = new GenericFieldMgr(); fields = m.Fields; table = m.Table; }
            foreach (TrainerField f in fields) Console.WriteLine("field " + f.Name + " \"" + f.DisplayName + "\" " + f.FieldDataType + " " + f.DbTableName + "." + f.DbFieldName);
            // Anchor columns are marked with a trailing " anchor".
            foreach (TrainerColumn c in table.Columns) Console.WriteLine("column " + c.Name + " \"" + c.DisplayName + "\" " + c.FieldDataType + " " + c.DbTableName + "." + c.DbFieldName + (c.IsAnchor ? " anchor" : ""));
            Console.WriteLine("fields " + fields.Count + ", columns " + table.Columns.Count);
            return 0;
        }

        /// <summary>A window for a WebScan control; it closes after the SECONDS argument (at args[index], default 0) once shown.</summary>
        static Form WebScanForm(string title, Control control, string[] args, int index)
        {
            // The control is added before the form is returned; the caller sets any Shown
            // behaviour and runs the form.
            var form = new Form { Text = title, ClientSize = new Size(900, 800) };
            form.Controls.Add(control);
            // A Windows Forms Timer needs a positive Interval, hence the floor of 1 ms. SECONDS 3
            // gives 3000 ms; without SECONDS the window closes as soon as the message loop runs
            // after showing.
            var timer = new Timer { Interval = Math.Max(1, 1000 * (args.Length > index ? int.Parse(args[index]) : 0)) };
            // The timer is stopped first, so the form is closed only once.
            timer.Tick += (s, e) => { timer.Stop(); form.Close(); };
            // This handler is registered before the verb's own Shown handler, so the timer starts
            // first. Its ticks arrive only once the message loop runs.
            form.Shown += (s, e) => timer.Start();
            return form;
        }
    }
}
