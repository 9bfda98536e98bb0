/*
 * Shows a modal error form whose Save button, details controls and icon depend on the exception
 * category, and returns how the user closed it. A private helper builds fallback detail text by
 * appending user and machine information to a default notice. A static email flag is kept here and
 * exposed through a property. Every member is static apart from the empty constructor.
 */
using System;
using System.Data.SqlClient;
using System.Drawing;
using System.Windows.Forms;
using System.Text;
using Talsatro.Software.ProSCAN.Exceptions;


namespace Talsatro.Software.ProSCAN.Internal_Classes
{
    public class ClsExceptionManager
    {
        /// <summary>
        /// Static, so one value is shared by the whole process; it starts true.
        /// </summary>
        private static bool _blnEmailError = true;
        private const string _strDefaultMore = "No further information is available. If the problem persists, contact (contact).";


        /// <summary>
        /// Picks a default button by position, with 0 meaning the form's own default.
        /// </summary>
        public enum UserErrorDefaultButton
        {
            Default = 0,
            Button1 = 1,
            Button2 = 2,
            Button3 = 3
        }

        /// <summary>
        /// Builds a new Error form on each call, fills the message and detail boxes, labels btn3
        /// "Ok" and btn2 "Sauver", then adjusts it by category.
        /// </summary>
        public static System.Windows.Forms.DialogResult ShowDialog(ExceptionEnum EnumException, string ErrorMessage,
            string DetailOfError)
        {


            Talsatro.Software.ProSCAN.UI.Error frmErrorMessage = new Talsatro.Software.ProSCAN.UI.Error();
            frmErrorMessage.Text = "Erreur ProSCAN ";
            frmErrorMessage.ErrorBox.Text = ErrorMessage;

            frmErrorMessage.txtMore.Text = DetailOfError;

            frmErrorMessage.btn3.Text = "Ok";
            frmErrorMessage.btn2.Text = "Sauver";

            // Pressing Enter activates the Ok button.
            frmErrorMessage.AcceptButton = frmErrorMessage.btn3;


            switch (EnumException)
            {
                // Expected categories hide the Save button, the more-details button and its
                // heading, and use the exclamation icon.
                case ExceptionEnum.ExpectedScanException:
                case ExceptionEnum.ExpectedDalmerenException:
                case ExceptionEnum.ExpectedAbbyException:
                case ExceptionEnum.ExpectedThreadException:
                case ExceptionEnum.ExpectedParamException:
                case ExceptionEnum.ExpectedLicenceException:
                case ExceptionEnum.ExpectedScanProfileException:
                case ExceptionEnum.ExpectedProscanOcrEngineException:
                case ExceptionEnum.ExpectedProscanVerifException:

                    frmErrorMessage.btn2.Visible = false;
                    frmErrorMessage.btnMore.Hide();
                    frmErrorMessage.lblMoreHeading.Hide();
                    frmErrorMessage.PictureBox1.Image = SystemIcons.Exclamation.ToBitmap();
                    frmErrorMessage.Icon = SystemIcons.Exclamation;


                    break;
                // Unknow keeps the more-details controls visible but still hides Save.
                case ExceptionEnum.Unknow:
                    frmErrorMessage.btn2.Visible = false;
                    frmErrorMessage.PictureBox1.Image = SystemIcons.Exclamation.ToBitmap();
                    frmErrorMessage.Icon = SystemIcons.Exclamation;

                    break;
                // Only this category shows Save, and it uses the error icon; any other enum value
                // leaves the form's controls as the form itself sets them.
                case ExceptionEnum.UnexpectedProSCANException:
                    frmErrorMessage.btn2.Visible = true;
                    frmErrorMessage.PictureBox1.Image = SystemIcons.Error.ToBitmap();
                    frmErrorMessage.Icon = SystemIcons.Error;

                    break;
            }

            // Blocks until the form closes and passes back whatever DialogResult the form ends
            // with.
            return frmErrorMessage.ShowDialog();

        }


        private static string GetDefaultMore(string strMoreDetails)
        {
            try
            {
                // Only an exact empty string gets the generated text; null or any other value is
                // returned unchanged.
                if (strMoreDetails == "")
                {
                    StringBuilder objSB = new StringBuilder();
                    objSB.Append(_strDefaultMore);
                    objSB.Append(Environment.NewLine);
                    objSB.Append(Environment.NewLine);
                    objSB.Append("Basic technical information follows: " + Environment.NewLine);
                    objSB.Append("---" + Environment.NewLine);
                    // Appends the text clsException returns for the user and machine, after the
                    // default notice, two blank lines and a heading.
                    objSB.Append(clsException.GetInfoUserAndMachine(true));
                    return objSB.ToString();
                }
                else
                {
                    return strMoreDetails;
                }
            }
            catch (Exception)
            {
                // If building the text throws, an empty string is returned instead of the
                // exception.
                return "";
            }
        }

        public ClsExceptionManager()
        {
        }

        /// <summary>
        /// Reads and writes the shared static flag, so a change affects every caller.
        /// </summary>
        public static bool EmailError
        {
            get { return _blnEmailError; }
            set { _blnEmailError = value; }
        }
    }

}
