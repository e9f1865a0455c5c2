Imports System.IO

''' <summary>
''' The program's data file (Data.mdb). No Access engine exists here, so its tables are
''' ADO.NET DataTables in one DataSet, written to and read from the file as XML.
''' </summary>
Public Class clsDataFile
    Public ReadOnly m_oDataSet As New DataSet("Data")
    Public m_szPath As String = String.Empty

    Public Function Open(ByVal szPath As String) As ErrorCode
        Try
            m_szPath = szPath
            m_oDataSet.Clear()
            If File.Exists(szPath) AndAlso New FileInfo(szPath).Length > 0 Then
                m_oDataSet.ReadXml(szPath, XmlReadMode.ReadSchema)
            End If
            Return ErrorCode.SUCCESS
        Catch ex As Exception
            Return ErrorCode.ERR_APP_FUNCTION_GENERIC_ERROR
        End Try
    End Function

    ''' <summary>
    ''' The table of this name, made with the given text columns when the file has none.
    ''' </summary>
    Public Function Table(ByVal szName As String, ByVal ParamArray szColumns() As String) As DataTable
        SyncLock m_oDataSet
            If Not m_oDataSet.Tables.Contains(szName) Then
                Dim oTable As DataTable = m_oDataSet.Tables.Add(szName)
                For Each szColumn As String In szColumns
                    oTable.Columns.Add(szColumn, GetType(String))
                Next
            End If
            Return m_oDataSet.Tables(szName)
        End SyncLock
    End Function

    Public Function Save() As ErrorCode
        Try
            If m_szPath = String.Empty Then Return ErrorCode.ERR_APP_FUNCTION_GENERIC_ERROR
            SyncLock m_oDataSet
                m_oDataSet.WriteXml(m_szPath, XmlWriteMode.WriteSchema)
            End SyncLock
            Return ErrorCode.SUCCESS
        Catch ex As Exception
            Return ErrorCode.ERR_APP_FUNCTION_GENERIC_ERROR
        End Try
    End Function
End Class

''' <summary>
''' Leads of the index-page extraction (m_oDb): one row per lead read, unique by name and phone.
''' </summary>
Public Class clsDataBase
    Public Shared ReadOnly LeadColumns As String() = {"Id", "Extraction", "Name", "Phone", "Address", "Category", "Suburb", "Postcode", "Region", "Country", "Url", "Website", "Email", "DetailUrl", "Duplicate"}
    Public ReadOnly m_oFile As New clsDataFile
    Public m_iExtractionId As Integer

    Public Function Open(ByVal szPath As String) As ErrorCode
        Return m_oFile.Open(szPath)
    End Function

    Public ReadOnly Property Leads() As DataTable
        Get
            Return m_oFile.Table("Leads", LeadColumns)
        End Get
    End Property

    ''' <summary>
    ''' Counts the leads of the search in progress (bAll) or its unique ones.
    ''' </summary>
    Public Function GetRecordsExtractedCount(ByVal bAll As Boolean, ByRef iCount As Integer) As ErrorCode
        SyncLock m_oFile.m_oDataSet
            If bAll Then
                iCount = Leads.Select("Extraction = '" & m_iExtractionId & "'").Length
            Else
                iCount = Leads.Select("Extraction = '" & m_iExtractionId & "' AND Duplicate = 'N'").Length
            End If
        End SyncLock
        Return ErrorCode.SUCCESS
    End Function

    ''' <summary>
    ''' Stores a lead and hands back the name and phone it is kept under, and the address of its
    ''' detail page. SUCCESS for a lead not seen before; a repeat is stored as a duplicate.
    ''' </summary>
    Public Function GetRecord(ByVal oLead As clsLead, ByRef szName As String, ByRef szPhone As String, ByRef szDetailUrl As String, ByVal bSave As Boolean) As ErrorCode
        szName = oLead.m_szName.Trim
        szPhone = oLead.m_szPhone.Trim
        szDetailUrl = oLead.m_szUrl
        SyncLock m_oFile.m_oDataSet
            Dim bDuplicate As Boolean = False
            For Each oRow As DataRow In Leads.Rows
                If CStr(oRow("Name")) = szName AndAlso CStr(oRow("Phone")) = szPhone Then
                    bDuplicate = True
                    Exit For
                End If
            Next
            Leads.Rows.Add(Leads.Rows.Count + 1, m_iExtractionId, szName, szPhone, oLead.m_szAddress, oLead.m_szCategory, oLead.m_szSuburbName, oLead.m_szPostcode, oLead.m_szRegionName, oLead.m_szCountryName, oLead.m_szUrl, oLead.m_szBusinessWebSite, oLead.m_szExtra, szDetailUrl, IIf(bDuplicate, "Y", "N"))
            If bSave Then m_oFile.Save()
            Return IIf(bDuplicate, ErrorCode.ERR_APP_FUNCTION_GENERIC_ERROR, ErrorCode.SUCCESS)
        End SyncLock
    End Function

    Public Sub Clear()
        SyncLock m_oFile.m_oDataSet
            Leads.Rows.Clear()
        End SyncLock
    End Sub

    Public Sub Close()
        m_oFile.Save()
    End Sub
End Class

''' <summary>
''' The searches and their progress (m_oPeople), kept beside the leads in the same file.
''' </summary>
Public Class clsPeople
    Private ReadOnly m_oFile As clsDataFile

    Public Sub New(ByVal oFile As clsDataFile)
        m_oFile = oFile
    End Sub

    Public ReadOnly Property Extractions() As DataTable
        Get
            Return m_oFile.Table("Extractions", "Id", "Name", "UrlBase", "UrlNext", "PageStart", "PageEnd", "Expected", "Extracted", "Unique", "Visited", "State")
        End Get
    End Property

    Public Sub UpdateExtractionRow(ByVal oExtraction As clsExtraction)
        SyncLock m_oFile.m_oDataSet
            Dim oRow As DataRow = Nothing
            For Each oFound As DataRow In Extractions.Rows
                If CStr(oFound("Id")) = CStr(oExtraction.m_iId) Then oRow = oFound
            Next
            If oRow Is Nothing Then
                oRow = Extractions.NewRow()
                Extractions.Rows.Add(oRow)
            End If
            With oExtraction
                oRow.ItemArray = New Object() {.m_iId, .m_szName, .m_szUrlBase, .m_szUrlNext, .m_szPageStart, .m_szPageEnd, .m_iRecordsExpected, .m_iRecordsExtracted, .m_iRecordsExtractedUnique, .m_iTotalIndexPageVisited, .m_eState.ToString}
            End With
        End SyncLock
    End Sub

    Public Sub Close()
        m_oFile.Save()
    End Sub
End Class

''' <summary>
''' The record counts that the page reader (frmMain.PageRead.vb) checks against the record cap.
''' </summary>
Public Class cDatabaseAdapter
    Private ReadOnly m_oDb As clsDataBase

    Public Sub New(ByVal oDb As clsDataBase)
        m_oDb = oDb
    End Sub

    Public Function GetDatabaseTotalPuiCount(ByVal bAll As Boolean, ByRef iCount As Integer) As ErrorCode
        Return m_oDb.GetRecordsExtractedCount(bAll, iCount)
    End Function
End Class
