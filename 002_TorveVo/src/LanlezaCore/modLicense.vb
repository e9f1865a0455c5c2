Namespace Global.LanlezaCore

    ''' <summary>
    ''' Licence state of this copy. A new copy is unregistered (a trial) of the first edition;
    ''' nothing in this program registers it.
    ''' </summary>
    Public Module modLicense

        Public Class clsLicense
            Public m_eLicenseMode As YelloCore.modGlobal.ELicenseMode = YelloCore.modGlobal.ELicenseMode.ELicenseMode_UnRegistered
            Public m_eAppEdition As YelloCore.modGlobal.EAppEdition = YelloCore.modGlobal.EAppEdition.EAppEdition_Lite
            Public m_szMAC As String = String.Empty
            Public m_dtInternet As Date

            ''' <summary>
            ''' The id of this PC that a key is bound to: the machine name and user, hashed.
            ''' </summary>
            Public Function GeneratePcIdEnc() As String
                Return modEncryption.HashText(Environment.MachineName & Environment.UserName)
            End Function
        End Class

        ''' <summary>
        ''' Window title text: product name and version, then the licence state.
        ''' </summary>
        Public Class clsAppCaption
            Public Shared ReadOnly Current As New clsAppCaption
            Public m_szProductName As String = String.Empty
            Public m_szProductVersion As String = String.Empty
            Public m_eLicenseMode As YelloCore.modGlobal.ELicenseMode

            Public Function GetCaption() As String
                Return m_szProductName & " " & m_szProductVersion & " - " & m_eLicenseMode.ToString
            End Function
        End Class

    End Module

End Namespace
