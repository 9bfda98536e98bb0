/*
 * Numbers field marking styles from zero for simple text to seven for a partitioned frame.
 */
namespace FREngine
{
    public enum FieldMarkingTypeEnum
    {
        FMT_SimpleText = 0,
        FMT_UnderlinedText = 1,
        FMT_TextInFrame = 2,
        FMT_GreyBoxes = 3,
        FMT_CharBoxSeries = 4,
        FMT_SimpleComb = 5,
        FMT_CombInFrame = 6,
        FMT_PartitionedFrame = 7,
    }
}
