''' <summary>
''' Serializable class deriving from cMapDiagram, adding only a constructor.
''' </summary>
<Serializable()> Public Class MapDiagram
    Inherits cMapDiagram

    Public Sub New()
        MyBase.New()
    End Sub


End Class
