Imports System.Reflection

''' <summary>
''' Reads, sets and calls frmMain's private members, so a test can set the state behind a check
''' by its own call and drive the routines as the program joins them.
''' </summary>
Friend Module Priv
    Private Const FLAGS As BindingFlags = BindingFlags.Instance Or BindingFlags.NonPublic Or BindingFlags.Public

    Function GetF(ByVal o As Object, ByVal szName As String) As Object
        Dim f As FieldInfo = o.GetType().GetField(szName, FLAGS)
        If f IsNot Nothing Then Return f.GetValue(o)
        Return o.GetType().GetProperty(szName, FLAGS).GetValue(o, Nothing)
    End Function

    Sub SetF(ByVal o As Object, ByVal szName As String, ByVal oValue As Object)
        Dim f As FieldInfo = o.GetType().GetField(szName, FLAGS)
        If f IsNot Nothing Then
            f.SetValue(o, oValue)
        Else
            o.GetType().GetProperty(szName, FLAGS).SetValue(o, oValue, Nothing)
        End If
    End Sub

    Function CallM(ByVal o As Object, ByVal szName As String, ByVal ParamArray oArgs() As Object) As Object
        For Each m As MethodInfo In o.GetType().GetMethods(FLAGS)
            If m.Name = szName AndAlso m.GetParameters().Length = oArgs.Length Then Return m.Invoke(o, oArgs)
        Next
        Throw New MissingMethodException(szName)
    End Function
End Module
