// Stand-in for PeterBlum.PetersDatePackage.DateTextBox (a commercial ASP.NET date box): a TextBox whose text is the date.
// xLicensing is held as given and validated nowhere: the stand-in unlocks nothing for a key.
using System;
using System.Globalization;
using System.Web.UI.WebControls;

namespace PeterBlum.PetersDatePackage
{
    public class DateTextBox : TextBox
    {
        public string xLicensing { get; set; }

        /// <summary>The date in the box (DateTime.MinValue when empty or not a date), shown in the page culture's short date form.</summary>
        public DateTime xDate
        {
            get => DateTime.TryParse(Text, CultureInfo.CurrentCulture, DateTimeStyles.None, out var d) ? d : DateTime.MinValue;
            set => Text = value == DateTime.MinValue ? "" : value.ToString("d", CultureInfo.CurrentCulture);
        }
    }
}
