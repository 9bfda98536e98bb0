// The two dialogs the part opens. Error is 013's error dialog (the same
// ClsExceptionManager template fills both); AddInfo shows a firm read from the OCR result for the user to
// complete before it is handed to the host.
using System;
using System.Drawing;
using System.Windows.Forms;

namespace Talsatro.Software.ProSCAN.UI
{
    /// <summary>
    /// Adds no members, so everything it does comes from the base dialog.
    /// </summary>
    public class Error : Weldetec.Software.CalleNo.UI.Error
    {
    }

    /// <summary>
    /// Edits the given FirmWebService in place: its fields are copied into text boxes and written
    /// back only when the OK button is clicked.
    /// </summary>
    public class AddInfo : Form
    {
        public FirmWebService _FirmWebService;
        readonly TextBox[] _boxes;
        /// <summary>
        /// Box i shows field i, so these keys, the values array in the constructor and the indexes
        /// in the Click handler must stay in the same order.
        /// </summary>
        static readonly string[] Labels = { "FIRMNAME", "FIRMVAT", "FIRMADRESS", "FIRMPHONE", "FIRMACCOUNTNUMBER", "FIRMINTERNET", "FIRMEMAIL" };

        public AddInfo(enumDocumentBatchType oBatchType, FirmWebService oFirm)
        {
            _FirmWebService = oFirm;
            // A Sales batch gets the customer title; any other batch type, Unknown included, gets
            // the supplier title.
            Text = ProSCANTranslations.GetTranslatedString(oBatchType == enumDocumentBatchType.Sales ? "ADDINFOCUSTOMER" : "ADDINFOSUPPLIER");
            FormBorderStyle = FormBorderStyle.FixedDialog;
            StartPosition = FormStartPosition.CenterParent;
            MaximizeBox = MinimizeBox = false;
            string[] values = { oFirm.FirmName, oFirm.FirmVat, oFirm.FirmAdress, oFirm.FirmPhone, oFirm.FirmAccountNumber, oFirm.FirmInternet, oFirm.FirmEmail };
            _boxes = new TextBox[Labels.Length];
            for (int i = 0; i < Labels.Length; i++)
            {
                Controls.Add(new Label { Text = ProSCANTranslations.GetTranslatedString(Labels[i]), Location = new Point(12, 15 + i * 28), Size = new Size(130, 20) });
                _boxes[i] = new TextBox { Text = values[i], Location = new Point(150, 12 + i * 28), Size = new Size(260, 20) };
                Controls.Add(_boxes[i]);
            }
            // Rows are 28 pixels apart. With seven rows the button sits at y = 14 + 7 * 28 = 210,
            // and the client height below is 50 + 196 = 246.
            var ok = new Button { Text = ProSCANTranslations.GetTranslatedString("IMPORTFIRM"), DialogResult = DialogResult.OK, Location = new Point(250, 14 + Labels.Length * 28), Size = new Size(160, 25) };
            // Closing the dialog any other way skips this handler, so the object keeps its
            // original values. The DialogResult tells the caller which of the two happened.
            ok.Click += (s, e) =>
            {
                _FirmWebService.FirmName = _boxes[0].Text;
                _FirmWebService.FirmVat = _boxes[1].Text;
                _FirmWebService.FirmAdress = _boxes[2].Text;
                _FirmWebService.FirmPhone = _boxes[3].Text;
                _FirmWebService.FirmAccountNumber = _boxes[4].Text;
                _FirmWebService.FirmInternet = _boxes[5].Text;
                _FirmWebService.FirmEmail = _boxes[6].Text;
            };
            Controls.Add(ok);
            // Pressing Enter clicks this button, which also runs the copy-back.
            AcceptButton = ok;
            ClientSize = new Size(422, 50 + Labels.Length * 28);
        }
    }
}
