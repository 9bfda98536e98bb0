/*
 * Gives an error code a name, so callers compare against the constant and not the literal.
 */
namespace FREngine
{
    public abstract class ErrorCodes
    {
        public const int FREN_E_PATTERN_TRAINING_ABORTED = -2147221503;
    }
}
