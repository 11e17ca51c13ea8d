using System;
using System.Windows.Forms;
using RenbeTra.SmartFieldPackEditor.Duration;
using RenbeTra.SmartFieldPackEditor.LatitudeLongitude;
using RenbeTra.SmartPropertyGrid;
using RenbeTra.SmartPropertyGrid.SpgSfpeAdapter;

// Shows a small object's TimeSpan and latitude/longitude in the grid through 014's feel and looks.
// Click a value to edit it: digits fill the fields, Enter commits into the object, Escape reverts.
class Site
{
    public TimeSpan OpenFor { get; set; }
    public decimal Latitude { get; set; }
    public decimal Longitude { get; set; }
}

static class Program
{
    [STAThread]
    static void Main()
    {
        var site = new Site { OpenFor = new TimeSpan(8, 30, 0), Latitude = 51.5007m, Longitude = -0.1246m };
        var grid = new RenbeTra.SmartPropertyGrid.PropertyGrid { Dock = DockStyle.Fill };
        grid.AppendProperty("Open for", site, "OpenFor",
            new PropertyTimeSpanLook(TimeSpanEditor.TimeSpanEditorFormat.CustomFormat, @"hh\:mm\:ss", TimeSpan.Zero, TimeSpan.FromHours(24), ""),
            new PropertyTimeSpanFeel(grid));
        PropertyEnumerator position = grid.AppendProperty("Position", site, "Latitude",
            new PropertyLatLongLook(LatLongContent.LatitudeAndLongitude, 2, 2, "", "", LatLongEditor.VisibleFieldsMode.DegreesMinutesSeconds),
            new PropertyInPlaceControlFeel(grid, () => new PropInPlaceLatLong()));
        position.Property.AddValue(PropertyGridSubPropertyNames.LongitudeSubPropertyName, site, "Longitude");

        var status = new Label { Dock = DockStyle.Bottom, Height = 40 };
        grid.PropertyChanged += delegate { status.Text = string.Format("Open for {0}, at {1}, {2}", site.OpenFor, site.Latitude, site.Longitude); };
        var form = new Form { Text = "Field-pack editors in the property grid", Width = 520, Height = 200 };
        form.Controls.Add(grid);
        form.Controls.Add(status);
        Application.Run(form);
    }
}
