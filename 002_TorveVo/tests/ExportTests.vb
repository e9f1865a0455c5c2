Imports System.IO
Imports YelloCore.modGlobal

''' <summary>
''' Checks frmMain's export path. After an extraction run against a stub site, the leads in the grid
''' are saved to a records file, turned into a workbook and merged twice into a combined file, with
''' each step called on the form's export object in the order ExportResults uses. A second test sets
''' a trial licence and expects the export button to show one dialog and create nothing.
''' </summary>
Public Class ExportTests

    ''' <summary>
    ''' ExportResults stops at its blank template name (a hidden string); the steps behind it are
    ''' driven here as ExportResults calls them: the records file, the workbook, the merge.
    ''' </summary>
    <Fact>
    Public Sub RecordsWrittenEqualTheLeadsShown()
        Using site As New StubSite
            Dim f As TorveVo.frmMain = ExtractionTestsNewMain()
            ExtractionTests.Run(f, site, "plumber+sydney")
            Dim shown As New List(Of String)
            For Each r As DataGridViewRow In CType(GetF(f, "dgvDisplay"), DataGridView).Rows
                ' Column 10 holds the lead name that the records file stores under Name.
                shown.Add(CStr(r.Cells(10).Value))
            Next
            ' A fresh GUID-named folder keeps runs from reading each other's files.
            Dim szDir As String = Path.Combine(Path.GetTempPath(), "tv-export-" & Guid.NewGuid().ToString("N"))
            Directory.CreateDirectory(szDir)
            Dim oExport As Object = GetF(f, "m_oExport")
            Dim szFile As String = Path.Combine(szDir, "plumber.mdb")
            Assert.Equal(ErrorCode.SUCCESS, oExport.OpenDatabase(szFile))
            oExport.SaveRecords()
            oExport.CloseDatabase()
            Dim ds As New DataSet
            ' The records file is read back as DataSet XML, so the check goes by the Records
            ' table.
            ds.ReadXml(szFile)
            Dim written As New List(Of String)
            For Each r As DataRow In ds.Tables("Records").Rows
                written.Add(CStr(r("Name")))
            Next
            ' Both lists are sorted, so the names and their counts must match but their order need
            ' not.
            Assert.Equal(shown.OrderBy(Function(s) s), written.OrderBy(Function(s) s))
            Dim szXls As String = Path.Combine(szDir, "plumber.xls")
            Assert.Equal(ErrorCode.SUCCESS, oExport.CreateExcelFile(szXls))
            Assert.Equal(ErrorCode.SUCCESS, oExport.ExportToExcel(szFile, szXls))
            For Each s As String In shown
                Assert.Contains(s, File.ReadAllText(szXls))
            Next
            ' Two merges into the combined file hold the records twice, renumbered.
            Dim szCombined As String = Path.Combine(szDir, "combined.mdb")
            oExport.MergeDatabases(szCombined, String.Empty, False)
            oExport.MergeDatabases(szCombined, String.Empty, False)
            Dim dsc As New DataSet
            dsc.ReadXml(szCombined)
            Assert.Equal(2 * shown.Count, dsc.Tables("Records").Rows.Count)
            ' Ids keep counting across merges: with 3 leads, the sixth and last row has Id 6.
            Assert.Equal(CStr(2 * shown.Count), CStr(dsc.Tables("Records").Rows(2 * shown.Count - 1)("Id")))
            Directory.Delete(szDir, True)
            f.Dispose()
        End Using
    End Sub

    <Fact>
    Public Sub TrialExportIsRefused()
        Dim f As TorveVo.frmMain = ExtractionTestsNewMain()
        GetF(f, "m_oLicense").m_eLicenseMode = ELicenseMode.LICENSE_MODE_TRIAL
        Dim szDir As String = Path.Combine(Path.GetTempPath(), "tv-export-" & Guid.NewGuid().ToString("N"))
        SetF(f, "m_szOptionExportFolder", szDir)
        Dialogs.Seen = 0
        Dim t As Windows.Forms.Timer = CloseDialogs()
        CallM(f, "ButtonExport_Click", Nothing, EventArgs.Empty)
        t.Stop()
        Assert.Equal(1, Dialogs.Seen)
        ' The folder was set but never created, so the refusal comes before any file work.
        Assert.False(Directory.Exists(szDir))
        f.Dispose()
    End Sub

    Private Shared Function ExtractionTestsNewMain() As TorveVo.frmMain
        Dim szData As String = Path.Combine(Application.StartupPath, "Data.mdb")
        ' Deleting Data.mdb next to the executable gives each test an empty store to start from.
        If File.Exists(szData) Then File.Delete(szData)
        Dim f As New TorveVo.frmMain
        GetF(f, "m_oLicense").m_eLicenseMode = ELicenseMode.LMFull
        f.Show()
        Application.DoEvents()
        Return f
    End Function

End Class
