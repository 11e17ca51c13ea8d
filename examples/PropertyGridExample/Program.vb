Imports System.Windows.Forms
Imports ALBEDEX

' Shows a reader in a PropertyGrid through its own converters. Changing its Model swaps the
' settings shown: a PXL reader gets the PXL threat levels and LED driver, an NXT reader the NXT
' circuit type and strike mode.
Module Program

    <STAThread()>
    Sub Main()
        Application.EnableVisualStyles()
        Dim reader As New cReader With {.mbAdvanced = True}
        reader.Model = cReader.enumModel.GALRIBEX_NXT_2D
        Dim grid As New PropertyGrid With {.Dock = DockStyle.Fill, .SelectedObject = reader}
        AddHandler grid.PropertyValueChanged, Sub(sender, e) grid.Refresh()
        Dim form As New Form With {.Text = "Reader properties", .Width = 520, .Height = 640}
        form.Controls.Add(grid)
        Application.Run(form)
    End Sub

End Module
