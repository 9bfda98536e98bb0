/*
 * Holds the enumerations for the file kind a name is mapped to, the interface language and the
 * zoom mode the utilities apply.
 */
namespace XMultiViewer
{
    public static class clsEnum
    {
        public enum enumFileType
        {
            None,
            Pdf,
            Tif,
            XPS,
            Gif,
            /// <summary>
            /// Other is pinned to 6, so the value 5 is not used.
            /// </summary>
            Other = 6
        }

        public enum enumLanguage
        {
            English,
            French,
            Dutch
        }

        public enum enumZoom
        {
            Custom,

            FitToScreen,

            FitToWidth,
        }
    }
}
