namespace Weldetec.Software.CalleNo.Exceptions
{
    /// <summary>
    /// Enumeration of the different types of exceptions
    /// </summary>
    public enum ExceptionEnum
    {
        /// <summary>
        /// Unknow is 0, so it is the value of any uninitialised ExceptionEnum.
        /// </summary>
        Unknow,
        UnexpectedException,
        ExpectedParamException,
        ExpectedValidationException
    }
}
