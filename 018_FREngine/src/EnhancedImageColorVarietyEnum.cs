/*
 * Lists color variety values as fixed integers starting at zero.
 */
namespace FREngine
{
    public enum EnhancedImageColorVarietyEnum
    {
        EICV_DontKnow = 0,
        EICV_ManyColors = 1,
        EICV_FewColors = 2,
    }
}
