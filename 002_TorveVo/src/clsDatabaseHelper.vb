''' <summary>
''' Websites of the website scrape (m_oHelper), kept in the data file's Websites table: queued by
''' the keyword incrementer, taken one at a time by the workers and saved with what was found.
''' </summary>
Public Class clsDatabaseHelper
    Public Shared ReadOnly WebsiteColumns As String() = {"Id", "Keywords", "URL", "State", "ContactPage", "ContactPageTitle", "ContactEmail", "AlternateEmail", "HomePageTitle", "HomePageKeywords", "HomePageDescription", "Phone", "MobileFriendly", "PagesCrawled"}
    Private ReadOnly m_oFile As clsDataFile

    ''' <summary>
    ''' The helper keeps its table in the data file that the leads use (one file, one DataSet).
    ''' </summary>
    Public Sub New(ByVal oFile As clsDataFile)
        m_oFile = oFile
    End Sub

    Public Function OpenDatabase(ByVal szPath As String) As ErrorCode
        If m_oFile.m_szPath = szPath Then Return ErrorCode.ERROR_SUCCESS
        Return m_oFile.Open(szPath)
    End Function

    Public ReadOnly Property Websites() As DataTable
        Get
            Return m_oFile.Table("Websites", WebsiteColumns)
        End Get
    End Property

    ''' <summary>
    ''' Starts a keyword set: websites still queued from an earlier run are dropped.
    ''' </summary>
    Public Sub Initialize()
        SyncLock m_oFile.m_oDataSet
            For Each oRow As DataRow In Websites.Select("State = 'Queued'")
                oRow.Delete()
            Next
            Websites.AcceptChanges()
        End SyncLock
    End Sub

    ''' <summary>
    ''' Queues a website of a keyword set once.
    ''' </summary>
    Public Sub AddWebsite(ByVal szUrl As String, ByVal szKeywords As String)
        SyncLock m_oFile.m_oDataSet
            For Each oRow As DataRow In Websites.Rows
                If CStr(oRow("URL")) = szUrl AndAlso CStr(oRow("Keywords")) = szKeywords Then Return
            Next
            Websites.Rows.Add(Websites.Rows.Count + 1, szKeywords, szUrl, "Queued")
        End SyncLock
    End Sub

    ''' <summary>
    ''' Hands the next queued website to a worker; FILE_DOES_NOT_EXIST while none is queued.
    ''' </summary>
    Public Function GetWebsiteData(ByRef oData As clsWebsiteData) As ErrorCode
        SyncLock m_oFile.m_oDataSet
            Dim oRows As DataRow() = Websites.Select("State = 'Queued'")
            If oRows.Length = 0 Then Return ErrorCode.ERROR_HOME_SEARCH_ENGINE_FILE_DOES_NOT_EXIST
            oRows(0)("State") = "InProgress"
            oData.m_iId = CInt(oRows(0)("Id"))
            oData.m_szURL = CStr(oRows(0)("URL"))
            oData.m_szContactFormURL = oData.m_szURL
            Return ErrorCode.ERROR_SUCCESS
        End SyncLock
    End Function

    Public Function ExtractedUniqueRecordsCount(ByVal bAll As Boolean, ByRef iCount As Integer) As ErrorCode
        SyncLock m_oFile.m_oDataSet
            iCount = Websites.Select("State = 'Done'").Length
        End SyncLock
        Return ErrorCode.ERROR_SUCCESS
    End Function

    ''' <summary>
    ''' Records a website that could not be read.
    ''' </summary>
    Public Sub MyUpdateWebsiteDataState(ByVal oData As clsWebsiteData)
        SetRow(oData, "Failed")
    End Sub

    ''' <summary>
    ''' The order, state, captcha and keywords values saved with a website: its row's state and
    ''' keyword set.
    ''' </summary>
    Public Sub GetWebsiteDataCaptchas(ByVal oData As clsWebsiteData, ByRef szOrderID As String, ByRef szState As String, ByRef szCaptcha As String, ByRef szKeywordsUse As String)
        szOrderID = CStr(oData.m_iId)
        szState = IIf(oData.m_szContactEmail = String.Empty OrElse oData.m_szContactEmail = LanlezaCore.modGlobal.ERROR_NOT_FOUND, "Failed", "Done")
        szCaptcha = String.Empty
        szKeywordsUse = String.Empty
        SyncLock m_oFile.m_oDataSet
            For Each oRow As DataRow In Websites.Select("Id = '" & oData.m_iId & "'")
                szKeywordsUse = CStr(oRow("Keywords"))
            Next
        End SyncLock
    End Sub

    ''' <summary>
    ''' Saves what was found for a website, with its state.
    ''' </summary>
    Public Sub SaveWebsite(ByVal oData As clsWebsiteData, ByVal szState As String)
        SetRow(oData, szState)
    End Sub

    Private Sub SetRow(ByVal oData As clsWebsiteData, ByVal szState As String)
        SyncLock m_oFile.m_oDataSet
            For Each oRow As DataRow In Websites.Select("Id = '" & oData.m_iId & "'")
                With oData
                    oRow.ItemArray = New Object() {.m_iId, oRow("Keywords"), .m_szURL, szState, .m_szContactPageURL, .m_szContactPageTitle, .m_szContactEmail, .m_szAlternateEmail, .m_szHomePageTitle, .m_szHomePageKeywords, .m_szHomePageDescription, .m_szPhoneNumber, IIf(.m_bIsMobileFriendly, "Yes", "No"), .m_oProcessedPages.Count}
                End With
            Next
        End SyncLock
    End Sub

    Public Sub Close()
        m_oFile.Save()
    End Sub
End Class

''' <summary>
''' The keyword sets of the website scrape (m_oScrapeControl): the scrape areas imported into
''' m_alExtractionList, taken one after another.
''' </summary>
Public Class clsScrapeControl
    Private ReadOnly m_alExtractionList As ArrayList

    Public Sub New(ByVal alExtractionList As ArrayList)
        m_alExtractionList = alExtractionList
    End Sub

    Public Sub GetPostList(ByRef alPostList As ArrayList)
        alPostList.AddRange(m_alExtractionList)
    End Sub

    ''' <summary>
    ''' The next keyword set not yet complete; FILE_DOES_NOT_EXIST when none is left.
    ''' </summary>
    Public Function GetNextKeywords(ByRef oKeywords As clsKeywords) As ErrorCode
        For i As Integer = 0 To m_alExtractionList.Count - 1
            Dim oExtraction As clsExtraction = CType(m_alExtractionList(i), clsExtraction)
            If oExtraction.m_eState <> EKeywordsScrapeState.Completed Then
                oKeywords.m_iId = i + 1
                oKeywords.m_szName = oExtraction.m_szName
                oKeywords.m_szPageStart = oExtraction.m_szPageStart
                oKeywords.m_szUrlBase = oExtraction.m_szUrlBase
                oKeywords.m_szPageEnd = oExtraction.m_szPageEnd
                oKeywords.m_eState = EKeywordsScrapeState.SCRAPE_STATE_INPROGRESS
                oExtraction.m_eState = EKeywordsScrapeState.SCRAPE_STATE_INPROGRESS
                Return ErrorCode.ERROR_SUCCESS
            End If
        Next
        Return ErrorCode.ERROR_HOME_SEARCH_ENGINE_FILE_DOES_NOT_EXIST
    End Function

    Public Sub UpdateKeywords(ByVal oKeywords As clsKeywords)
        If oKeywords.m_iId >= 1 AndAlso oKeywords.m_iId <= m_alExtractionList.Count Then
            CType(m_alExtractionList(oKeywords.m_iId - 1), clsExtraction).m_eState = oKeywords.m_eState
        End If
    End Sub
End Class
