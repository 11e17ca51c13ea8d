Imports System.Windows.Forms
Imports ALBEDEX

' Shows a reader in a PropertyGrid through its own converters. Its Model, set from code as the
' program does (here from the command line, an enumModel name; GALRIBEX_NXT_2D by default),
' decides the settings shown: a PXL reader gets the PXL threat levels and LED driver, an NXT
' reader the NXT circuit type and strike mode.
Module Program

    <STAThread()>
    Sub Main(ByVal args As String())
        Application.EnableVisualStyles()
        Dim reader As New cReader With {.mbAdvanced = True}
        reader.Model = If(args.Length > 0, CType([Enum].Parse(GetType(cReader.enumModel), args(0)), cReader.enumModel),
                          cReader.enumModel.GALRIBEX_NXT_2D)
        Dim grid As New PropertyGrid With {.Dock = DockStyle.Fill, .SelectedObject = reader}
        AddHandler grid.PropertyValueChanged, Sub(sender, e) grid.Refresh()
        Dim form As New Form With {.Text = "Reader properties", .Width = 520, .Height = 640}
        form.Controls.Add(grid)
        Application.Run(form)
    End Sub

End Module
