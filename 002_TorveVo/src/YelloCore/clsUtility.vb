Namespace Global.YelloCore

    ''' <summary>
    ''' Helpers of the program's core. x looks up one of the program's hidden strings by its key;
    ''' the strings themselves are not part of this program, so the key is handed back.
    ''' </summary>
    Public Class clsUtility

        Public Shared Function x(ByVal szKey As String) As String
            Return szKey
        End Function

    End Class

End Namespace
