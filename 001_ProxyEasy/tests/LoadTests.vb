Imports System.IO

Public Class LoadTests

    ''' <summary>
    ''' Writes the lines CRLF-joined, with a trailing CRLF, to a temp file named by the line count.
    ''' It puts the path in the checker box, calls the private LoadProxy and returns the form's own
    ''' All_PIs dictionary.
    ''' </summary>
    Private Shared Function LoadFile(ByVal f As ProxyEasy.Form1, ByVal ParamArray astrLines() As String) As Dictionary(Of String, PI)
        Dim strFile As String = Path.Combine(Path.GetTempPath(), "pe-load-" & astrLines.Length & ".txt")
        File.WriteAllText(strFile, String.Join(vbCrLf, astrLines) & vbCrLf)
        f.txtCheckerFilePath.Text = strFile
        CallPrivate(f, "LoadProxy", strFile)
        Return GetPrivate(f, "All_PIs")
    End Function

    <Fact>
    Public Sub LoadProxyTakesIpPortAndIpPortUserPassLinesAndClearEmptiesTheList()
        Dim f As ProxyEasy.Form1 = ScrapeTests.StartedForm()
        f.tabMain.SelectedTab = f.tpgChecker
        Dim oAll As Dictionary(Of String, PI) = LoadFile(f, "1.1.1.1:80", "2.2.2.2:8080:bob:secret", "3.3.3.3:3128", "", _
                                                       "not a proxy line", "4.4.4.4:81:ann:pw", "5.5.5.5:8000", "6.6.6.6:1:2")
        Assert.Equal(5, f.dgvProxyList.Rows.Count)
        Assert.Equal(5, oAll.Count)
        Dim row As DataGridViewRow = f.dgvProxyList.Rows(1)
        Assert.Equal("2.2.2.2", row.Cells("colIpAddress").Value)
        Assert.Equal("8080", row.Cells("colPort").Value)
        Assert.Equal("bob", row.Cells("colUsername").Value)
        Assert.Equal("secret", row.Cells("colPassword").Value)
        ' A row without credentials holds String.Empty, not Nothing.
        Assert.Equal(String.Empty, f.dgvProxyList.Rows(0).Cells("colUsername").Value)

        ' A second file replaces the first.
        oAll = LoadFile(f, "7.7.7.7:80")
        Assert.Equal(1, f.dgvProxyList.Rows.Count)
        Assert.Equal(1, oAll.Count)

        f.cmdCheckerFileClear.PerformClick()
        Assert.Equal(0, f.dgvProxyList.Rows.Count)
        ' oAll is still the dictionary returned by the second load, so Clear empties the form's
        ' dictionary in place.
        Assert.Equal(0, oAll.Count)
        CloseDown(f)
    End Sub

    ''' <summary>
    ''' Sets a fixed comma-separated file list, holding a "--" entry and a repeat, and a typed list
    ''' with stray spaces and a blank line. It then picks the load option, runs FMClearListProxy and
    ''' reads column 1 of tsProxyListData.
    ''' </summary>
    Private Shared Function Merge(ByVal f As ProxyEasy.Form1, ByVal nOption As Integer) As List(Of String)
        SetPrivate(f, "strListProxyInput", "1.1.1.1:80,2.2.2.2:80,--3.3.3.3:80,3.3.3.3:80")
        f.txtProxyInput.Text = "3.3.3.3:80 " & vbCrLf & " 4.4.4.4:80" & vbCrLf & vbCrLf & "5.5.5.5:80"
        f.cboLoadOption.SelectedIndex = nOption
        CallPrivate(f, "FMClearListProxy")
        Dim oServers As New List(Of String)
        For Each row As DataGridViewRow In CType(GetPrivate(f, "tsProxyListData"), DataGridView).Rows
            oServers.Add(CStr(row.Cells(1).Value))
        Next
        Return oServers
    End Function

    <Fact>
    Public Sub LoadOptionsMergeFileAndTypedListsWithoutDuplicates()
        UseStandIns()
        Dim f As New ProxyEasy.Form1
        Assert.Equal(New String() {"1.1.1.1:80", "2.2.2.2:80", "3.3.3.3:80", "4.4.4.4:80", "5.5.5.5:80"}, Merge(f, LoadOption.Both).ToArray)
        Assert.Equal(New String() {"1.1.1.1:80", "2.2.2.2:80", "3.3.3.3:80"}, Merge(f, LoadOption.FileOnly).ToArray)
        Assert.Equal(New String() {"3.3.3.3:80", "4.4.4.4:80", "5.5.5.5:80"}, Merge(f, LoadOption.ListOnly).ToArray)
        Assert.Equal(New String() {"3.3.3.3:80", "4.4.4.4:80", "5.5.5.5:80", "1.1.1.1:80", "2.2.2.2:80"}, Merge(f, LoadOption.ListFirst).ToArray)
        Dim oShuffled As List(Of String) = Merge(f, LoadOption.Shuffle)
        oShuffled.Sort()
        Assert.Equal(New String() {"1.1.1.1:80", "2.2.2.2:80", "3.3.3.3:80", "4.4.4.4:80", "5.5.5.5:80"}, oShuffled.ToArray)
        f.Dispose()
    End Sub

End Class
