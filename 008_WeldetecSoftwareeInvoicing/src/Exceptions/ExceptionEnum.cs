/*
 * Declares three exception categories whose values are 0, 1 and 2 in declaration order.
 */
namespace Weldetec.Software.eInvoicing.Exceptions
{
    public enum ExceptionEnum
    {
        Unknow,
        UnexpectedeInvoicingException,
        ExpectedeInvoicingException
    }
}
