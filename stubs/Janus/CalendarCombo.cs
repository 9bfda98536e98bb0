// Stand-in for Janus.Windows.CalendarCombo (a commercial date picker): a DateTimePicker whose check box is the null button.
using System;
using System.Windows.Forms;

namespace Janus.Windows.CalendarCombo
{
    [Flags] public enum ThemedArea { None = 0, All = 1 }

    public class CalendarCombo : DateTimePicker
    {
        private bool showNullButton;
        public string TodayButtonText { get; set; }
        public string NullButtonText { get; set; }
        public bool Nullable { get; set; }
        public ThemedArea ThemedAreas { get; set; }
        /// <summary>The null button: the picker's check box (unchecked = no date).</summary>
        public bool ShowNullButton { get => showNullButton; set { showNullButton = value; ShowCheckBox = value && Nullable; } }
        /// <summary>True when the picker holds no date.</summary>
        public bool IsNullDate { get => ShowCheckBox && !Checked; set { if (ShowCheckBox) Checked = !value; } }
    }
}
