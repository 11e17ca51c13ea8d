Imports System.IO
Imports System.Runtime.Serialization

''' <summary>
''' Lets the formatter that reads a received request make only the types that requests hold: the
''' types of the program's own assemblies (the files in its folder), plain values, their
''' arrays and lists, types, time zones and images. Any other type is refused.
''' </summary>
Friend Class RequestBinder
    Inherits SerializationBinder

    Private Shared ReadOnly Folder As String = AppDomain.CurrentDomain.BaseDirectory
    Private Shared ReadOnly FrameworkTypes As String() = {"System.String", "System.Decimal", "System.DateTime", "System.TimeSpan",
        "System.Collections.ArrayList", "System.Collections.Generic.List`1", "System.UnitySerializationHolder",
        "System.TimeZoneInfo", "System.TimeZoneInfo+AdjustmentRule", "System.TimeZoneInfo+TransitionTime", "System.Drawing.Bitmap"}

    Public Overrides Function BindToType(ByVal assemblyName As String, ByVal typeName As String) As Type
        Dim t As Type = Type.GetType(typeName & ", " & assemblyName, True)
        If Not Allowed(t) Then Throw New SerializationException("A request may not hold a " & t.FullName & ".")
        Return t
    End Function

    Private Shared Function Allowed(ByVal t As Type) As Boolean
        If t.IsArray Then Return Allowed(t.GetElementType())
        If t.IsGenericType AndAlso Not t.IsGenericTypeDefinition Then Return Allowed(t.GetGenericTypeDefinition()) AndAlso t.GetGenericArguments().All(AddressOf Allowed)
        Dim file As String = Path.Combine(Folder, t.Assembly.GetName().Name)
        Return t.IsPrimitive OrElse t.IsEnum OrElse FrameworkTypes.Contains(t.FullName) OrElse IO.File.Exists(file & ".dll") OrElse IO.File.Exists(file & ".exe")
    End Function

End Class
