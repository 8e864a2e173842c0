' Reaches the forms' own private handlers and controls by name.
Module FormAccess
    Private Const Flags As BindingFlags = BindingFlags.Instance Or BindingFlags.Public Or BindingFlags.NonPublic

    Function Member(o As Object, name As String) As Object
        Dim p As PropertyInfo = o.GetType().GetProperty(name, Flags)
        Return If(p IsNot Nothing, p.GetValue(o), o.GetType().GetField(name, Flags).GetValue(o))
    End Function

    Function Run(o As Object, name As String, ParamArray args() As Object) As Object
        Try
            Return o.GetType().GetMethod(name, Flags).Invoke(o, args)
        Catch ex As TargetInvocationException
            Throw ex.InnerException
        End Try
    End Function
End Module
