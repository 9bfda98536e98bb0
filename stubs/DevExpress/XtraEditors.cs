// Stand-in for the DevExpress editors (XtraForm, SimpleButton, PanelControl, GroupControl, CheckEdit and the
// repository items) on plain WinForms controls: only the members part 013 calls.
using System;
using System.Collections.Generic;
using System.ComponentModel;
using System.Windows.Forms;

namespace DevExpress.XtraEditors
{
    public class XtraForm : Form
    {
        // Mono's ShowDialog disables every form in Application.OpenForms, page forms shown inside the dialog
        // (TopLevel false) included, which would change the Enabled the code sets on them: such a form leaves the list.
        static readonly System.Reflection.MethodInfo RemoveForm = typeof(Application).GetMethod("RemoveForm",
            System.Reflection.BindingFlags.Static | System.Reflection.BindingFlags.NonPublic, null, new[] { typeof(Form) }, null);

        protected override void SetVisibleCore(bool value) { base.SetVisibleCore(value); LeaveOpenForms(); }
        protected override void OnLoad(EventArgs e) { base.OnLoad(e); LeaveOpenForms(); }
        protected override void OnActivated(EventArgs e) { base.OnActivated(e); LeaveOpenForms(); }

        void LeaveOpenForms()
        {
            if (!TopLevel && RemoveForm != null) RemoveForm.Invoke(null, new object[] { this });
        }
    }

    public class SimpleButton : Button { }

    public class PanelControl : Panel, ISupportInitialize
    {
        public PanelControl() { BorderStyle = BorderStyle.FixedSingle; }
        public void BeginInit() { }
        public void EndInit() { }
    }

    public class GroupControl : GroupBox, ISupportInitialize
    {
        public void BeginInit() { }
        public void EndInit() { }
    }

    /// <summary>A check box whose bindable EditValue (bool) follows Checked and tells of its changes.</summary>
    public class CheckEdit : CheckBox
    {
        public CheckEdit() { Properties = new Repository.RepositoryItemCheckEdit(this); }

        public Repository.RepositoryItemCheckEdit Properties { get; }

        public object EditValue
        {
            get { return Checked; }
            set { Checked = value is bool b && b; }
        }

        public event EventHandler EditValueChanged;

        protected override void OnCheckedChanged(EventArgs e)
        {
            base.OnCheckedChanged(e);
            EditValueChanged?.Invoke(this, e);
        }
    }
}

namespace DevExpress.XtraEditors.Controls
{
    public enum TextEditStyles { Standard, DisableTextEditor, HideTextEditor }
}

namespace DevExpress.XtraEditors.Repository
{
    public class RepositoryItem
    {
        public string Name { get; set; }
        public bool ReadOnly { get; set; }
    }

    public class RepositoryItemCheckEdit : RepositoryItem, ISupportInitialize
    {
        readonly CheckEdit _owner;
        internal RepositoryItemCheckEdit(CheckEdit owner) { _owner = owner; }
        public string Caption { get { return _owner.Text; } set { _owner.Text = value; } }
        public void BeginInit() { }
        public void EndInit() { }
    }

    public class RepositoryItemTextEdit : RepositoryItem { }

    /// <summary>A drop-down list editor; HideTextEditor allows only a pick from Items.</summary>
    public class RepositoryItemComboBox : RepositoryItem
    {
        public Controls.TextEditStyles TextEditStyle { get; set; }
        public List<object> Items { get; } = new List<object>();
    }
}
