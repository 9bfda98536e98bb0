/*
 * Drives the template trainer with no user at the controls. A template panel and a training canvas
 * share one form. The canvas gets synthetic mouse drags and right-clicks, and its context menus
 * are answered by clicking items by their text. The canvas's events build an OcrTemplateDocument
 * from the marked field regions and one table with its marked columns, and they mirror each region
 * into the panel's trees through delegates bound to whichever panel kind was made. After the
 * scripted marking, the template is saved, its group and document are added to or updated in the
 * catalogue, both files are read back and printed, and a timer closes the form.
 */
using System;
using System.Drawing;
using System.IO;
using System.Linq;
using System.Windows.Forms;
using PELMEVEL.Lib.Controls;
using PELMEVEL.Lib.Drawing;
using PELMEVEL.TemplateManagement;
using PELMEVEL.TrainerLib;

namespace Host
{
    /// <summary>The trainer's template catalogue (TemplateManager declares nothing to override).</summary>
    class EngineTemplates : TemplateManager { }

    /// <summary>006's training canvas with the user's mouse: drags and right-clicks as the trainer's user makes them.</summary>
    class EngineTrainCanvas : ScrollPictureBox
    {
        public EngineTrainCanvas(string key, bool invoice) : base(key, invoice) { }
        /// <summary>
        /// Page coordinates are shifted by ImageOffset into control coordinates. Then a left press,
        /// one move and a release are raised in that order, so the canvas sees one drag from page1
        /// to page2. For example, with an offset of (10,20), the page point (300,60) becomes
        /// (310,80).
        /// </summary>
        public void Drag(Point page1, Point page2)
        {
            Point a = page1 + (Size)ImageOffset, b = page2 + (Size)ImageOffset;
            OnMouseDown(new MouseEventArgs(MouseButtons.Left, 1, a.X, a.Y, 0));
            OnMouseMove(new MouseEventArgs(MouseButtons.Left, 0, b.X, b.Y, 0));
            OnMouseUp(new MouseEventArgs(MouseButtons.Left, 1, b.X, b.Y, 0));
        }
        /// <summary>
        /// Only a right-button press is raised at the shifted point, with no move or release after
        /// it.
        /// </summary>
        public void RightClick(Point page) { var a = page + (Size)ImageOffset; OnMouseDown(new MouseEventArgs(MouseButtons.Right, 1, a.X, a.Y, 0)); }
        /// <summary>Clicks the context-menu item with the given text.</summary>
        public bool Choose(string text)
        {
            // The item text must match exactly. If several items match, only the first is clicked,
            // and false means nothing was clicked.
            var item = ContextMenu.MenuItems.Cast<MenuItem>().FirstOrDefault(m => m.Text == text);
            item?.PerformClick();
            return item != null;
        }
        public string Menu => string.Join(" | ", ContextMenu.MenuItems.Cast<MenuItem>().Select(m => m.Text));
    }

    static partial class Program
    {
        /// <summary>engtrain IMAGE invoice|document OUT.xml [SECONDS]: 006's template panel (TemplatePanel for invoices,
        /// TemplatePanelDoc for documents) beside the training canvas on IMAGE, menus from the engine's trainer fields;
        /// marks a field and a table with a column, saves the template to OUT.xml and adds its group and document to the
        /// catalogue (catalogue.xml beside OUT.xml), then prints what was saved. SECONDS keeps the window open.</summary>
        static int Verb_engtrain(string[] args)
        {
            // Any second argument other than "invoice" selects the document path, and the same
            // argument becomes the group name below.
            bool invoice = args[1] == "invoice";
            string image = Path.GetFullPath(args[0]), output = Path.GetFullPath(args[2]);
            // The catalogue always sits beside OUT.xml, so templates written to one folder share
            // one catalogue.xml.
            string catalogue = Path.Combine(Path.GetDirectoryName(output), "catalogue.xml");
            string groupName = args[1], docName = Path.GetFileNameWithoutExtension(output);
            var templates = new EngineTemplates();
            templates.Initalize(catalogue);

            TrainerFieldCollection fields; TrainerTable columns;
            if (invoice) { var m = new InvoiceFieldMgr(); fields = m.Fields; columns = m.Table; }
            else { var m = new GenericFieldMgr(); fields = m.Fields; columns = m.Table; }
            Console.WriteLine("trainer fields: " + string.Join(", ", fields.Cast<TrainerField>().Select(f => f.DisplayName)));
            // The script marks only the first trainer field and the first table column. First
            // throws if the manager holds none.
            TrainerField field = fields.Cast<TrainerField>().First();
            TrainerColumn column = columns.Columns.Cast<TrainerColumn>().First();

            // the panel: its trees of templates and of the marked fields, tables and images
            Control panel; Func<OcrTemplateFieldRegion, TreeNode> addField; Func<OcrTemplateTableRegion, TreeNode> addTable;
            Func<OcrGroup, TreeNode> addGroup; Func<OcrDocument, TreeNode> addDocument; Action<OcrGroup> showGroup;
            Action<OcrTemplateDocument> updateProperties; TreeView templateTree, fieldTree;
            // Both branches bind the same delegates, so everything after this block reaches either
            // panel kind only through them.
            if (invoice)
            {
                var p = new TemplatePanel(EngineKey);
                p.SetLocalization("Template", "Templates", "Template Info", "Totals on the first page", "Group Info", "Comp - VAT:", "Account Number:",
                    "Telephone Number:", "Find", "Keywords", "Noselect", "Select", "Fields", "Tables", "Images");
                // Any message the panel raises is given its own title as its text.
                p.ClickShowMessagePanel += (s, e) => e.Message = e.MessageTitle;
                panel = p; addField = r => p.AddField(r, true); addTable = p.AddTable; addGroup = p.AddGroup; addDocument = p.AddDocument;
                showGroup = p.PopulateGroupTemplatesNode; updateProperties = d => p.UpdateTemplateProperties(image, ref d, false);
                templateTree = p.TemplateTreeView; fieldTree = p.FieldsTreeView;
            }
            else
            {
                var p = new TemplatePanelDoc(EngineKey, TemplatePanelDoc.PanelType.SES);
                // SES: the generic fields the canvas takes for documents; that panel has no Find page for SetLocalization
                p.TemplatesNode.Text = "Templates"; p.FieldsNode.Text = "Fields"; p.TablesNode.Text = "Tables"; p.ImagesNode.Text = "Images";
                p.ClickShowMessagePanel += (s, e) => e.Message = e.MessageTitle;
                panel = p; addField = r => p.AddField(r, true); addTable = p.AddTable; addGroup = p.AddGroup; addDocument = p.AddDocument;
                showGroup = p.PopulateGroupTemplatesNode; updateProperties = d => p.UpdateTemplateProperties(image, ref d, false);
                templateTree = p.TemplateTreeView; fieldTree = p.FieldsTreeView;
            }
            // Groups already in the loaded catalogue are listed in the template tree before
            // anything is marked.
            foreach (OcrGroup g in templates.m_obMgr.Groups) showGroup(g);
            Func<string> trees = () => { templateTree.ExpandAll(); fieldTree.ExpandAll(); return TreeText(templateTree) + "; " + TreeText(fieldTree); };

            var canvas = new EngineTrainCanvas(EngineKey, invoice) { Dock = DockStyle.Fill };
            var doc = new OcrTemplateDocument();
            // The canvas asks for its context menu with an action code. Each code gets only the
            // items the script later picks by text, and each item hands the choice back to the
            // canvas's own handler method.
            canvas.ClickMenuContext += (s, e) =>
            {
                if (e.ActionCode == PELMEVEL.Constants.MENU_ADD_KEY_FLD)
                    foreach (TrainerField f in fields) e.contextMenu.MenuItems.Add(f.DisplayName, (o, a) => canvas.OnAddField(f.Name, 1));
                if (e.ActionCode == PELMEVEL.Constants.MENU_ADD_TABLE) e.contextMenu.MenuItems.Add("Add table", (o, a) => canvas.OnAddTable());
                if (e.ActionCode == PELMEVEL.Constants.MENU_ADD_COLUMN_FLD || e.ActionCode == PELMEVEL.Constants.MENU_ADD_COLUMN_TABLE) e.contextMenu.MenuItems.Add("Add column", (o, a) => canvas.OnAddColumn());
                if (e.ActionCode == PELMEVEL.Constants.MENU_SAVE_TABLE) e.contextMenu.MenuItems.Add("Save table", (o, a) => canvas.OnSaveTable());
            };
            // Turns a marked field into a template region, taking its location and name from the
            // event and its data type from the trainer field of that name (First throws if none
            // matches). The region is kept both in the template and in the canvas's marked fields,
            // it is outlined in red, and the temporary selection rectangle is removed.
            canvas.ClickAddField += (s, e) =>
            {
                var region = new OcrTemplateFieldRegion();
                region.RegionLocation.From(e.Field);
                region.TemplateRegionProperties.Name = region.RegionField.Name = e.FieldName;
                region.RegionField.FieldDataType = fields.Cast<TrainerField>().First(f => f.Name == e.FieldName).FieldDataType;
                doc.FieldRegions.Add(region);
                canvas.FieldMgr.CurrentMarkedFields.Add(region);
                canvas.PipeLine.AddDrawRectangle(new DrawingRectangle { ObjectId = e.FieldName, Area = e.Field, DrawType = RectangleDrawType.Outline, OutlineColor = Color.Red, OutlineThickness = 2 });
                canvas.DeleteTempRectangle();
                Console.WriteLine("field marked: " + addField(region).Text + " " + e.Field);
            };
            // the column dialog: the column of the trainer's table
            canvas.ClickShowDialog += (s, e) => { e.ActionValue = column.Name; e.FieldType = column.FieldDataType; e.ReturnCode = (int)DialogResult.OK; };
            // The table is always named "Lines", on both the template region and the canvas
            // object. It takes every column marked on the canvas so far, in their order there.
            canvas.ClickSaveTable += (s, e) =>
            {
                var table = new OcrTemplateTableRegion();
                table.RegionLocation.From(e.Table.Area);
                table.TemplateRegionProperties.Name = e.Table.ObjectId = "Lines";
                foreach (OcrTemplateColumnRegion c in canvas.FieldMgr.CurrentMarkedColumns) table.ColumnRegions.Add(c);
                doc.TableRegions.Add(table);
                var node = addTable(table);
                Console.WriteLine("table marked: " + node.Text + " " + e.Table.Area + ", columns " + string.Join(", ", node.Nodes.Cast<TreeNode>().Select(n => n.Text)));
            };

            var form = new Form { Text = "engtrain " + Path.GetFileName(image), ClientSize = new Size(1100, 800) };
            // The fill-docked canvas is added before the left-docked panel. WinForms lays out
            // docked controls starting from the last one added, so the panel takes its strip first
            // and the canvas fills what is left.
            panel.Dock = DockStyle.Left;
            form.Controls.Add(canvas);
            form.Controls.Add(panel);
            // SECONDS is turned into milliseconds with a floor of 1. With no SECONDS the interval
            // is 1 ms, so the form closes almost as soon as the script ends; SECONDS of 5 gives
            // 5000 ms.
            var timer = new Timer { Interval = Math.Max(1, 1000 * (args.Length > 3 ? int.Parse(args[3]) : 0)) };
            timer.Tick += (s, e) => { timer.Stop(); form.Close(); };
            form.Shown += (s, e) =>
            {
                canvas.ImageFile = image;
                canvas.Image = Image.FromFile(image);
                canvas.Redraw();
                Console.WriteLine("panel: " + trees());
                // The scripted sequence runs as follows. After the first drag, the canvas's menu
                // is printed and the first field's item is chosen. A larger drag is offered "Add
                // table". A drag inside that area and a right-click there lead to "Add column",
                // which the dialog handler answers. A last drag leads to "Save table". Each Choose
                // result is printed, so a missing item shows as False.
                canvas.Drag(new Point(300, 60), new Point(480, 90));
                Console.WriteLine("menu: " + canvas.Menu);
                canvas.Choose(field.DisplayName);
                canvas.Drag(new Point(40, 200), new Point(520, 400));
                Console.WriteLine("table area chosen: " + canvas.Choose("Add table"));
                canvas.Drag(new Point(400, 210), new Point(500, 390));
                canvas.RightClick(new Point(450, 300));
                Console.WriteLine("column chosen: " + canvas.Choose("Add column"));
                canvas.Drag(new Point(60, 220), new Point(80, 240));
                Console.WriteLine("save chosen: " + canvas.Choose("Save table"));

                // saving: the template's properties from the panel, the template file, its group and document in the catalogue
                doc.TemplateDocumentProperties.Group.Name = groupName;
                doc.TemplateDocumentProperties.Document.Name = docName;
                // reference points and image size come from the engine, whose licence check refuses: the panel's message box
                // says so, and the user reads it and clicks it away
                var answer = new Timer { Interval = 200 };
                // Every 200 ms, each open form other than the main one is printed by its title and
                // closed. A Forms timer ticks only while messages are pumped, as they are while a
                // modal box is shown inside updateProperties.
                answer.Tick += (s2, e2) => { foreach (var box in Application.OpenForms.Cast<Form>().Where(f => f != form).ToList()) { Console.WriteLine("message: " + box.Text); box.Close(); } };
                answer.Start();
                updateProperties(doc);
                answer.Stop();
                // The template file is written before the catalogue is touched, so the catalogue
                // entry's TemplateFilePath names a file that exists.
                doc.SaveToFile(output);
                templates.AddTemplateDocument(groupName, doc);
                var ocrDoc = new OcrDocument { Name = docName, GroupName = groupName, TemplateFilePath = output, DocumentImagePath = image };
                // The validation sets isNew. A new group is added to both the manager and the
                // panel before its document is added, so the document has a group to sit under.
                bool isNew = false; templates.ValidateGroupInformation(groupName, ref isNew);
                if (isNew) { var group = new OcrGroup(groupName, groupName); templates.m_obMgr.AddGroup(group); addGroup(group); }
                // A document with the same group and name is updated instead of added again, so
                // rerunning with the same OUT.xml keeps a single entry.
                if (templates.FindOcrDocument(groupName, docName) == null) { templates.m_obMgr.AddDocument(groupName, ocrDoc); addDocument(ocrDoc); }
                else templates.m_obMgr.UpdateDocument(groupName, ocrDoc);
                templates.m_obMgr.Save();
                Console.WriteLine("panel: " + trees());

                // Both the template and the catalogue are read back from disk into fresh objects,
                // so the output shows what was written rather than what is held in memory.
                var saved = new OcrTemplateDocument();
                saved.LoadFile(output);
                Console.WriteLine("saved " + output + ": group " + saved.TemplateDocumentProperties.Group.Name + ", document " + saved.TemplateDocumentProperties.Document.Name
                    + ", image " + saved.TemplateDocumentProperties.ImageWidth + "x" + saved.TemplateDocumentProperties.ImageHeight + ", reference points '" + saved.TemplateDocumentProperties.ReferencePoints + "', fields "
                    + string.Join(", ", saved.FieldRegions.Cast<OcrTemplateFieldRegion>().Select(r => r.RegionField.Name + " " + r.RegionField.FieldDataType + " " + r.RegionLocation.GetRegionRectangle()))
                    + "; tables " + string.Join(", ", saved.TableRegions.Cast<OcrTemplateTableRegion>().Select(t => t.TemplateRegionProperties.Name + " " + t.RegionLocation.GetRegionRectangle()
                        + " columns " + string.Join("/", t.ColumnRegions.Cast<OcrTemplateColumnRegion>().Select(c => c.ColumnField.Name + " " + c.ColumnField.FieldDataType + " " + c.RegionLocation.GetRegionRectangle())))));
                var reread = new EngineTemplates();
                reread.Initalize(catalogue);
                foreach (OcrGroup g in reread.m_obMgr.Groups)
                    foreach (OcrDocument d in g.GroupDocuments)
                        Console.WriteLine("catalogue " + catalogue + ": " + g.Name + " / " + d.Name + ": template " + d.TemplateFilePath + ", image " + d.DocumentImagePath);
                // The close timer starts only after the whole script has run, so SECONDS counts
                // from this point.
                timer.Start();
            };
            // This call blocks until the timer closes the form, and the exit code is always 0.
            Application.Run(form);
            return 0;
        }

        /// <summary>A tree's nodes as text: name(children...).</summary>
        static string TreeText(TreeView tree) => string.Join(" ", tree.Nodes.Cast<TreeNode>().Select(NodeText));
        /// <summary>
        /// Works recursively: a node's children go in parentheses joined by ", ", and leaves stand
        /// bare. For example, a Templates root holding group invoice, which holds document doc,
        /// prints as Templates(invoice(doc)).
        /// </summary>
        static string NodeText(TreeNode n) => n.Text + (n.Nodes.Count > 0 ? "(" + string.Join(", ", n.Nodes.Cast<TreeNode>().Select(NodeText)) + ")" : "");
    }
}
