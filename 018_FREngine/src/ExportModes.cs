/*
 * Holds an export mode as an integer constant, not an enum member.
 */
namespace FREngine
{
    public abstract class ExportModes
    {
        public const int EM_Clipboard = 1;
    }
}
