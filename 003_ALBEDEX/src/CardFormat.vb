''' <summary>
''' Serializable class that adds nothing to what it inherits from cCardFormat.
''' </summary>
<Serializable()> _
Public Class CardFormat
	Inherits cCardFormat

End Class
