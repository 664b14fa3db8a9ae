''' <summary>
''' Late-bound reflection helpers that call a method, read a property or write a property on any
''' object by name, with the default binder choosing the member that matches the given arguments at
''' run time.
''' </summary>
Public Class ComUtils

    Public Shared Function InvokeMethod(ByVal obj As Object, ByVal name As String, ByVal ParamArray pars() As Object) As Object
        Return obj.GetType.InvokeMember(name, Reflection.BindingFlags.InvokeMethod, Type.DefaultBinder, obj, pars)
    End Function
    Public Shared Function GetProperty(ByVal obj As Object, ByVal name As String) As Object
        Return obj.GetType.InvokeMember(name, Reflection.BindingFlags.GetProperty, Type.DefaultBinder, obj, Nothing)
    End Function
    Public Shared Sub SetProperty(ByVal obj As Object, ByVal name As String, ByVal value As Object)
        obj.GetType.InvokeMember(name, Reflection.BindingFlags.SetProperty, Type.DefaultBinder, obj, New Object() {value})
    End Sub

End Class
