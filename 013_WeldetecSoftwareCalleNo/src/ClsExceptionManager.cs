/*
 * Shows the application's modal error form, filling it with the caller's message and details. The
 * form's icon and which of its buttons appear depend on the exception category. The static
 * EmailError flag is kept here for other code to read and set. A private helper builds a default
 * details text, with user and machine information, for when no details are given. Each ShowDialog
 * call creates a new form, so nothing carries over between errors.
 */
using System;
using System.Text;
using System.Drawing;
using System.Windows.Forms;
using Weldetec.Software.CalleNo.Exceptions;

namespace Weldetec.Software.CalleNo
{
    public class ClsExceptionManager
    {
        /// <summary>
        /// First paragraph of the default details text that GetDefaultMore builds when the caller
        /// supplies none.
        /// </summary>
        private const string _strDefaultMore = "No further information is available. If the problem persists, contact (contact).";
        private static bool _blnEmailError = true;
        #region "enum"

        public enum UserErrorDefaultButton
        {
            /// <summary>
            /// Set the first button in the dialog box as the default button.
            /// </summary>
            Default = 0,
            /// <summary>
            /// Set the first button in the dialog box as the default button.
            /// </summary>
            Button1 = 1,
            /// <summary>
            /// Set the second button in the dialog box as the default button.
            /// </summary>
            Button2 = 2,
            /// <summary>
            /// Set the third button in the dialog box as the default button.
            /// </summary>
            Button3 = 3,
        }

        #endregion

        #region "Properties"
        /// <summary>
        /// Gets or sets if error reports will be emailed.
        /// </summary>
        public static bool EmailError
        {
            get { return _blnEmailError; }
            set { _blnEmailError = value; }
        }
        #endregion

        /// <summary>
        /// Returns strMoreDetails unchanged unless it is exactly the empty string; null does not
        /// equal "" here, so null comes back as null. For "" it joins the default paragraph, a
        /// blank line, a heading, a "---" separator and the text from
        /// clsException.GetInfoUserAndMachine(true). Any exception while building yields "" instead
        /// of propagating.
        /// </summary>
        private static string GetDefaultMore(string strMoreDetails)
        {
			
			try
			{

            if( strMoreDetails == "")
            {
                StringBuilder DebugInfo = new StringBuilder();
                DebugInfo.Append(_strDefaultMore);
                DebugInfo.Append(Environment.NewLine);
                DebugInfo.Append(Environment.NewLine);
                DebugInfo.Append("Basic technical information follows: " + Environment.NewLine);
                DebugInfo.Append("---" + Environment.NewLine);
                DebugInfo.Append(clsException.GetInfoUserAndMachine(true));
                return  (DebugInfo.ToString());
            }
            else
            {
                return(strMoreDetails);
            }

			}
			catch(Exception)
			{
				return("");
			}
        }

        /// <summary>
        /// Blocks until the user closes the form and returns its DialogResult. The third button is
        /// the accept button, so pressing Enter acts as clicking Ok.
        /// </summary>
        public static DialogResult ShowDialog(ExceptionEnum EnumException, string ErrorMessage, string DetailOfError)
        {
            Weldetec.Software.CalleNo.UI.Error frmUserError = new Weldetec.Software.CalleNo.UI.Error();


            frmUserError.Text = "Erreur CalleNo " ;
            frmUserError.ErrorBox.Text = ErrorMessage;
            frmUserError.txtMore.Text = DetailOfError;
            frmUserError.btn3.Text = "Ok";
            frmUserError.btn2.Text = "Sauver";
            frmUserError.AcceptButton = frmUserError.btn3;


            // Unknow gets a warning icon and no save button, and UnexpectedException gets the
            // error icon and the save button. The two expected kinds also hide the more-details
            // button and its heading, so only the message is visible. Any other enum value leaves
            // these controls as the form sets them.
            switch (EnumException)
            {
                case ExceptionEnum.Unknow:
                    frmUserError.btn2.Visible = false;
                    frmUserError.PictureBox1.Image = System.Drawing.SystemIcons.Exclamation.ToBitmap();
                    frmUserError.Icon = System.Drawing.SystemIcons.Exclamation;
                    break;
                case ExceptionEnum.UnexpectedException:
                    frmUserError.btn2.Visible = true;
                    frmUserError.PictureBox1.Image = System.Drawing.SystemIcons.Error.ToBitmap();
                    frmUserError.Icon = System.Drawing.SystemIcons.Error;
                    break;
                case ExceptionEnum.ExpectedParamException:
                case ExceptionEnum.ExpectedValidationException:
                    frmUserError.btn2.Visible = false;
                    frmUserError.btnMore.Hide();
                    frmUserError.lblMoreHeading.Hide();
                    frmUserError.PictureBox1.Image = System.Drawing.SystemIcons.Exclamation.ToBitmap();
                    frmUserError.Icon = System.Drawing.SystemIcons.Exclamation;
                    break;
            }


            return frmUserError.ShowDialog();


        }
    }
}
