/*
 * Holds one named schedule window: a start and stop time plus day-of-week and holiday masks. Its
 * attributes let a property grid expand it and edit it through the named editors.
 */
using System;
using System.Windows.Forms;
using System.ComponentModel;
using System.Drawing.Design;
using System.Runtime.InteropServices;
using Infragistics.Win.UltraWinEditors;
using System.Drawing.Imaging;
using System.Data.Common;

namespace ZenreRix {
    [Serializable]
    [System.ComponentModel.Editor(typeof(AlbedexTimeIntervalSelector), typeof(UITypeEditor))]
    [ComVisible(true)]
    [TypeConverterAttribute(typeof(ExpandableObjectConverter))]
    public class AlbedexScheduleInterval {       

        [Description("Interval Description")]
        public string Description { get; set; }

        [Description("Interval Start Time")]
        public DateTime StartTime { get; set; }

        [Description("Interval Stop Time")]
        public DateTime StopTime { get; set; }

        [Description("Days of the Week")]
        [Editor(typeof(FlagEnumUIEditor), typeof(UITypeEditor))]
        public DaysMask DOWMask { get; set; }

        [Description("Holiday Types")]
        [Editor(typeof(FlagEnumUIEditor), typeof(UITypeEditor))]
        public HolidaysMask HolidayMask { get; set; }

        /// <summary>
        /// Defaults to 06:00–18:00. Both times share the fixed date 1 January 2000. The two masks
        /// are not set here, so they keep their zero default.
        /// </summary>
        public AlbedexScheduleInterval() {
            this.Description = "New Interval";
            this.StartTime = new DateTime(2000, 1, 1, 6, 0, 0);
            this.StopTime = new DateTime(2000, 1, 1, 18, 0, 0);           
        }

    }
}
