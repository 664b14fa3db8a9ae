''' <summary>
''' Class attribute that can appear several times on one class, each time recording one layout file
''' name passed to its constructor.
''' </summary>
<AttributeUsage(AttributeTargets.Class, AllowMultiple:=True)> _
Public Class DefaultLayoutFileNameAttribute
    Inherits Attribute

    Public Property FileName As String

    Public Sub New(fileName As String)
        Me.FileName = fileName
    End Sub

End Class
