// Stand-in for the DevExpress wizard (WizardControl and its pages) on plain WinForms: a page host with a title bar,
// Back / Next / Finish / Cancel buttons and, on Next, the order NextClick -> PageValidating -> PageCommit -> next page
// (a page left not Valid stays).
using System;
using System.Collections.Generic;
using System.ComponentModel;
using System.Drawing;
using System.Windows.Forms;

namespace DevExpress.XtraWizard
{
    public class WizardPageValidatingEventArgs : EventArgs
    {
        /// <summary>False keeps the wizard on the page.</summary>
        public bool Valid { get; set; } = true;
    }
    public delegate void WizardPageValidatingEventHandler(object sender, WizardPageValidatingEventArgs e);

    public class WizardCommandButtonClickEventArgs : EventArgs
    {
        public WizardCommandButtonClickEventArgs(BaseWizardPage page) { Page = page; }
        public BaseWizardPage Page { get; }
        /// <summary>True keeps the wizard on the page.</summary>
        public bool Handled { get; set; }
    }
    public delegate void WizardCommandButtonClickEventHandler(object sender, WizardCommandButtonClickEventArgs e);

    public class BaseWizardPage : Panel
    {
        public event EventHandler PageCommit;
        public event WizardPageValidatingEventHandler PageValidating;
        /// <summary>The line shown under the page title.</summary>
        public string DescriptionText { get; set; } = "";
        internal bool RaiseValidating() { var e = new WizardPageValidatingEventArgs(); PageValidating?.Invoke(this, e); return e.Valid; }
        internal void RaiseCommit() { PageCommit?.Invoke(this, EventArgs.Empty); }
    }

    public class WizardPage : BaseWizardPage { }
    public class WelcomeWizardPage : BaseWizardPage { }
    public class CompletionWizardPage : BaseWizardPage { }

    public class WizardPageCollection : List<BaseWizardPage>
    {
        readonly WizardControl _owner;
        internal WizardPageCollection(WizardControl owner) { _owner = owner; }
        public new void AddRange(IEnumerable<BaseWizardPage> pages) { base.AddRange(pages); _owner.ShowPage(0); }
    }

    public class WizardControl : Control, ISupportInitialize
    {
        readonly Panel _head = new Panel { Dock = DockStyle.Top, Height = 58, BackColor = Color.White };
        readonly Label _title = new Label { Location = new Point(12, 8), AutoSize = true, Font = new Font(FontFamily.GenericSansSerif, 11f, FontStyle.Bold) };
        readonly Label _description = new Label { Location = new Point(24, 32), AutoSize = true };
        readonly PictureBox _picture = new PictureBox { Dock = DockStyle.Left, Width = 164, SizeMode = PictureBoxSizeMode.Zoom, BackColor = Color.White };
        readonly Panel _buttons = new Panel { Dock = DockStyle.Bottom, Height = 44 };
        readonly Button _back = new Button { Text = "< Back", Size = new Size(80, 26), Anchor = AnchorStyles.Top | AnchorStyles.Right };
        readonly Button _next = new Button { Text = "Next >", Size = new Size(80, 26), Anchor = AnchorStyles.Top | AnchorStyles.Right };
        readonly Button _cancel = new Button { Text = "Cancel", Size = new Size(80, 26), Anchor = AnchorStyles.Top | AnchorStyles.Right };
        int _index = -1;

        public WizardControl()
        {
            Dock = DockStyle.Fill;
            Pages = new WizardPageCollection(this);
            _head.Controls.Add(_title);
            _head.Controls.Add(_description);
            _buttons.Controls.AddRange(new Control[] { _back, _next, _cancel });
            _buttons.Resize += (s, e) =>
            {
                _cancel.Location = new Point(_buttons.Width - 92, 9);
                _next.Location = new Point(_buttons.Width - 184, 9);
                _back.Location = new Point(_buttons.Width - 268, 9);
            };
            // Back goes straight to the previous page and raises neither PageValidating nor
            // PageCommit. DevExpress's wizard raises its own PrevClick event here and validates a
            // page left backwards as well, with Direction (and an ErrorText) in the validating
            // arguments that this stub lacks.
            _back.Click += (s, e) => ShowPage(_index - 1);
            _next.Click += (s, e) => Next();
            _cancel.Click += (s, e) => FindForm()?.Close();
            Controls.Add(_picture);
            Controls.Add(_head);
            Controls.Add(_buttons);
        }

        public WizardPageCollection Pages { get; }
        /// <summary>Shown at the side of the welcome and completion pages.</summary>
        public Image Image { get { return _picture.Image; } set { _picture.Image = value; } }
        BaseWizardPage SelectedPage => _index >= 0 && _index < Pages.Count ? Pages[_index] : null;

        public event CancelEventHandler FinishClick;
        public event WizardCommandButtonClickEventHandler NextClick;

        public void BeginInit() { }
        public void EndInit() { ShowPage(_index < 0 ? 0 : _index); }

        /// <summary>Every page is made with the wizard, so the forms on the pages are loaded before the first Next.</summary>
        protected override void OnCreateControl()
        {
            base.OnCreateControl();
            foreach (var p in Pages) { p.Visible = true; p.CreateControl(); }
            ShowPage(_index < 0 ? 0 : _index);
        }

        void Next()
        {
            var page = SelectedPage;
            if (page == null) return;
            CommitGrids(page);
            if (_index == Pages.Count - 1)
            {
                FinishClick?.Invoke(this, new CancelEventArgs());
                return;
            }
            var e = new WizardCommandButtonClickEventArgs(page);
            NextClick?.Invoke(this, e);
            if (e.Handled) return;
            if (!page.RaiseValidating()) return;
            page.RaiseCommit();
            ShowPage(_index + 1);
        }

        static void CommitGrids(Control c)
        {
            if (c is XtraGrid.GridControl g) g.CommitEdit();
            foreach (Control k in c.Controls) CommitGrids(k);
        }

        internal void ShowPage(int index)
        {
            if (index < 0 || index >= Pages.Count) return;
            _index = index;
            var page = Pages[index];
            foreach (var p in Pages) if (p != page) p.Visible = false;
            if (page.Parent != this) Controls.Add(page);
            page.Dock = DockStyle.Fill;
            page.Visible = true;
            page.BringToFront();
            bool side = page is WelcomeWizardPage || page is CompletionWizardPage;
            _picture.Visible = side;
            _head.Visible = !side || page.Text != "";
            _title.Text = page.Text;
            _description.Text = page.DescriptionText;
            _back.Enabled = index > 0;
            _next.Text = index == Pages.Count - 1 ? "Finish" : "Next >";
        }
    }
}
