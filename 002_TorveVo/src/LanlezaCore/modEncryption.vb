Namespace Global.LanlezaCore

    ''' <summary>
    ''' Hashes the UTF-8 bytes with MD5 and strips the dashes BitConverter puts between bytes,
    ''' giving 32 uppercase hex characters.
    ''' </summary>
    Public Module modEncryption

        Public Function HashText(ByVal szText As String) As String
            Using oMd5 As System.Security.Cryptography.MD5 = System.Security.Cryptography.MD5.Create()
                Return BitConverter.ToString(oMd5.ComputeHash(System.Text.Encoding.UTF8.GetBytes(szText))).Replace("-", String.Empty)
            End Using
        End Function

    End Module

End Namespace
