Imports System.IO

''' <summary>
''' Export of the leads (m_oExport). No Access or Excel engine exists here: the export data file
''' holds its Records table as DataSet XML, and the workbook is written as an XML spreadsheet
''' (SpreadsheetML) that spreadsheet programs open.
''' </summary>
Public Class clsExport
    ''' <summary>
    ''' Id given to the next record SaveRecords writes. It keeps counting across SaveRecords calls
    ''' on the same export, and only Reset sets it back to 1.
    ''' </summary>
    Public m_iNextId As Integer = 1
    ''' <summary>
    ''' Source of the leads. Its data file's DataSet is also the lock that SaveRecords takes while
    ''' reading Leads.
    ''' </summary>
    Private ReadOnly m_oDb As clsDataBase
    ''' <summary>
    ''' Export data file. Only OpenDatabase sets it and Reset clears it, so SaveRecords,
    ''' CloseDatabase and MergeDatabases need OpenDatabase to have run first.
    ''' </summary>
    Private m_oFile As clsDataFile

    Public Sub New(ByVal oDb As clsDataBase)
        m_oDb = oDb
    End Sub

    ''' <summary>
    ''' Uses the lead column layout, so rows copied from Leads fit the Records table column for
    ''' column.
    ''' </summary>
    Private Shared Function Records(ByVal oFile As clsDataFile) As DataTable
        Return oFile.Table("Records", clsDataBase.LeadColumns)
    End Function

    ''' <summary>
    ''' Each call opens a new clsDataFile at szFile in place of the previous one, and does not Save
    ''' the previous one.
    ''' </summary>
    Public Function OpenDatabase(ByVal szFile As String) As ErrorCode
        m_oFile = New clsDataFile
        Return m_oFile.Open(szFile)
    End Function

    ''' <summary>
    ''' Writes the unique leads, numbered from m_iNextId.
    ''' </summary>
    Public Sub SaveRecords()
        ' Same lock object as the lead table's users, so Leads cannot change under them while the
        ' rows are copied.
        SyncLock m_oDb.m_oFile.m_oDataSet
            ' Only unique leads are copied, each with a new Id. For example, with m_iNextId 5 and
            ' three unique rows, the Ids are 5, 6 and 7, and m_iNextId ends at 8.
            For Each oRow As DataRow In m_oDb.Leads.Select("Duplicate = 'N'")
                ' ItemArray returns a new array, so overwriting element 0 leaves the lead row's
                ' own Id as it was.
                Dim oValues As Object() = oRow.ItemArray
                oValues(0) = m_iNextId
                Records(m_oFile).Rows.Add(oValues)
                m_iNextId += 1
            Next
        End SyncLock
    End Sub

    Public Sub CloseDatabase()
        ' Saves the export data file, including whatever SaveRecords added to its Records table.
        m_oFile.Save()
    End Sub

    Public Function CreateExcelFile(ByVal szFile As String) As ErrorCode
        ' The table is empty, so the workbook holds only the header row, which WriteWorkbook takes
        ' from LeadColumns.
        Return WriteWorkbook(szFile, New DataTable("Records"))
    End Function

    Public Function ExportToExcel(ByVal szDataFile As String, ByVal szExcelFile As String) As ErrorCode
        Dim oFile As New clsDataFile
        ' If the data file cannot be opened, no workbook is written and a generic error is
        ' returned.
        If oFile.Open(szDataFile) <> ErrorCode.SUCCESS Then Return ErrorCode.ERR_APP_FUNCTION_GENERIC_ERROR
        Return WriteWorkbook(szExcelFile, Records(oFile))
    End Function

    ''' <summary>
    ''' Adds this export's records to the combined file (and its workbook when named); with
    ''' bOverwrite the combined file was removed before, so it holds this export alone.
    ''' </summary>
    Public Function MergeDatabases(ByVal szCombinedFile As String, ByVal szCombinedExcel As String, ByVal bOverwrite As Boolean) As ErrorCode
        Dim oCombined As New clsDataFile
        If oCombined.Open(szCombinedFile) <> ErrorCode.SUCCESS Then Return ErrorCode.ERR_APP_FUNCTION_GENERIC_ERROR
        Dim oTarget As DataTable = Records(oCombined)
        For Each oRow As DataRow In Records(m_oFile).Rows
            Dim oValues As Object() = oRow.ItemArray
            ' Ids carry on from the combined table's own count, which grows as this loop adds
            ' rows. For example, 10 combined rows plus 3 from this export give Ids 11, 12 and 13.
            oValues(0) = oTarget.Rows.Count + 1
            oTarget.Rows.Add(oValues)
        Next
        ' The combined file is saved before any workbook is written. A failed save returns at
        ' once, with no workbook written.
        If oCombined.Save() <> ErrorCode.SUCCESS Then Return ErrorCode.ERR_APP_FUNCTION_GENERIC_ERROR
        ' The workbook is rebuilt from the whole combined table, not only from the rows just
        ' added.
        If szCombinedExcel <> String.Empty Then Return WriteWorkbook(szCombinedExcel, oTarget)
        Return ErrorCode.SUCCESS
    End Function

    Public Sub DeleteDatabase(ByVal szFile As String)
        ' Any exception from File.Delete, such as a locked file, is swallowed, so the caller gets
        ' no result either way.
        Try
            File.Delete(szFile)
        Catch ex As Exception
        End Try
    End Sub

    ''' <summary>
    ''' After this, OpenDatabase must run again before SaveRecords or CloseDatabase.
    ''' </summary>
    Public Sub Reset()
        m_iNextId = 1
        m_oFile = Nothing
    End Sub

    ''' <summary>
    ''' Builds the whole SpreadsheetML text in memory and writes it in one go. The header always
    ''' comes from LeadColumns, so oTable's columns must follow that order, and any exception
    ''' becomes a generic error.
    ''' </summary>
    Private Shared Function WriteWorkbook(ByVal szFile As String, ByVal oTable As DataTable) As ErrorCode
        Try
            Dim oText As New System.Text.StringBuilder
            oText.AppendLine("<?xml version=""1.0""?><?mso-application progid=""Excel.Sheet""?>")
            oText.AppendLine("<Workbook xmlns=""urn:schemas-microsoft-com:office:spreadsheet"" xmlns:ss=""urn:schemas-microsoft-com:office:spreadsheet""><Worksheet ss:Name=""Records""><Table>")
            oText.Append("<Row>")
            For Each szColumn As String In clsDataBase.LeadColumns
                oText.Append("<Cell><Data ss:Type=""String"">" & System.Security.SecurityElement.Escape(szColumn) & "</Data></Cell>")
            Next
            oText.AppendLine("</Row>")
            For Each oRow As DataRow In oTable.Rows
                oText.Append("<Row>")
                For Each oValue As Object In oRow.ItemArray
                    ' Every cell is typed String. Convert.ToString gives an empty string for
                    ' DBNull and Nothing, and Escape keeps <, >, &, quotes and apostrophes from
                    ' breaking the XML.
                    oText.Append("<Cell><Data ss:Type=""String"">" & System.Security.SecurityElement.Escape(Convert.ToString(oValue)) & "</Data></Cell>")
                Next
                oText.AppendLine("</Row>")
            Next
            oText.AppendLine("</Table></Worksheet></Workbook>")
            ' Overwrites any existing file at szFile.
            File.WriteAllText(szFile, oText.ToString)
            Return ErrorCode.SUCCESS
        Catch ex As Exception
            Return ErrorCode.ERR_APP_FUNCTION_GENERIC_ERROR
        End Try
    End Function
End Class
