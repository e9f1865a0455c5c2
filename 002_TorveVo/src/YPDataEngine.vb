Imports System.Text.RegularExpressions

''' <summary>
''' The search in progress (s_oExtraction) and the directory site's address rules (s_oYPEngine).
''' </summary>
Public Class YPDataEngine
    Public Shared s_oExtraction As New clsExtraction
    Public Shared s_oYPEngine As New clsYPEngine
End Class

Public Class clsYPEngine

    ''' <summary>
    ''' The address of page szPage of a search.
    ''' </summary>
    Public Function GetScrapeUrl(ByVal szUrlBase As String, ByVal szPage As String) As String
        Dim szUrl As String = Regex.Replace(szUrlBase, "[&?]page=\d+", String.Empty)
        Return szUrl & IIf(szUrl.Contains("?"), "&", "?") & "page=" & szPage
    End Function

    ''' <summary>
    ''' The page number an index-page address names ("1" when it names none).
    ''' </summary>
    Public Function GetPageFromUrl(ByVal szUrl As String) As String
        Dim oMatch As Match = Regex.Match(szUrl, "[&?]page=(\d+)")
        Return IIf(oMatch.Success, oMatch.Groups(1).Value, "1")
    End Function

    Public Function GetCacheName(ByVal szUrl As String) As String
        Return GetCacheNameFromUrl(szUrl)
    End Function

    ''' <summary>
    ''' The trial notice shown when a run starts; its text is not part of this program.
    ''' </summary>
    Public Function GetTrialMessage() As String
        Return String.Empty
    End Function

End Class

''' <summary>
''' The queued searches of a run, taken in the order they were added.
''' </summary>
Public Class clsScrapeQueue
    Private ReadOnly m_oItems As New List(Of clsExtraction)

    Public Sub Clear()
        SyncLock m_oItems
            m_oItems.Clear()
        End SyncLock
    End Sub

    Public Sub Add(ByVal oExtraction As clsExtraction)
        SyncLock m_oItems
            m_oItems.Add(oExtraction)
        End SyncLock
    End Sub

    Public ReadOnly Property Count() As Integer
        Get
            SyncLock m_oItems
                Return m_oItems.Count
            End SyncLock
        End Get
    End Property

    ''' <summary>
    ''' Takes the next search off the queue; Nothing when it is empty.
    ''' </summary>
    Public Function GetNext() As clsExtraction
        SyncLock m_oItems
            If m_oItems.Count = 0 Then Return Nothing
            Dim oExtraction As clsExtraction = m_oItems(0)
            m_oItems.RemoveAt(0)
            Return oExtraction
        End SyncLock
    End Function
End Class

''' <summary>
''' Search term and location of a directory address (clue=term+location), for the page logs.
''' </summary>
Public Class clsYPParser
    Public Function GetSearchTerm(ByVal szUrl As String) As String
        Return ClueParts(szUrl)(0)
    End Function

    Public Function GetSearchLocation(ByVal szUrl As String) As String
        Dim szParts As String() = ClueParts(szUrl)
        Return IIf(szParts.Length > 1, szParts(szParts.Length - 1), String.Empty)
    End Function

    Public Function GetCookieJar() As String
        Return String.Empty
    End Function

    Private Function ClueParts(ByVal szUrl As String) As String()
        Dim oMatch As Match = Regex.Match(If(szUrl, String.Empty), "clue=([^&]*)")
        Return IIf(oMatch.Success, oMatch.Groups(1).Value, String.Empty).ToString.Split("+"c)
    End Function
End Class

''' <summary>
''' Offer prices of the editions, known only when an update check has brought them.
''' </summary>
Public Class clsNewVersion
    Public m_szAppEditionPrice0 As String = String.Empty
    Public m_szAppEditionPrice1 As String = String.Empty
    Public m_szAppEditionPrice2 As String = String.Empty
End Class

''' <summary>
''' Country-specific texts of the program; the texts themselves are not part of this program.
''' </summary>
Public Class clsCountry
    Public DtLeadsSponsorOperationFields As New DataTable("Fields")

    Public Function PurchaseWeblink() As String
        Return String.Empty
    End Function

    Public Function AppTitleText() As String
        Return LanlezaCore.modLicense.clsAppCaption.Current.GetCaption()
    End Function
End Class

Public Class clsProgressData
End Class

''' <summary>
''' The session id of a run.
''' </summary>
Public Class CSessTimer
    Public Shared s_szSessId As String = String.Empty

    Public Shared Sub ResetSessId()
        s_szSessId = Guid.NewGuid().ToString
    End Sub
End Class

Public Module modMultiProcess
    Public s_bSharedPreferenceModified As Boolean

    Public Sub ClearMultiProcessOrSharedPreference()
        s_bSharedPreferenceModified = False
    End Sub
End Module
