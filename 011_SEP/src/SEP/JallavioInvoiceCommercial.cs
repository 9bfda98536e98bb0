/*
 * A data holder that pairs a commercial status string with an invoice object. Both start null,
 * because the constructor sets nothing.
 */
namespace SEP
{
    public class JallavioInvoiceCommercial
    {
        private string CommercialStatusField;

        public JallavioInvoiceAp JallavioInvoiceAp;

        public string CommercialStatus
        {
            get
            {
                return CommercialStatusField;
            }
            set
            {
                CommercialStatusField = value;
            }
        }

        public JallavioInvoiceCommercial()
        {
        }
    }
}
