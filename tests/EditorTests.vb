' Drives frmMain in-process as a user would. Every test here shares the one file that
' frmMain_Load reads, so they stay in this one class and never run in parallel.
Public Class EditorTests

    ''' <summary>
    ''' The editor's settings file sits in the test run's base folder, and OpenEditor overwrites it
    ''' before every form is made, so no test depends on what an earlier test left there.
    ''' </summary>
    Private ReadOnly strFilePath As String = AppDomain.CurrentDomain.BaseDirectory() & "MoodleThemeImager.txt"
    ''' <summary>
    ''' The temp folder serves as ThemePath, so a file created there by Path.GetTempFileName counts
    ''' as an existing alternate, and the name can be appended to this path to delete that file
    ''' again.
    ''' </summary>
    Private ReadOnly strThemePath As String = Path.GetTempPath()

    ' Writes the file, then shows the editor on it.
    Private Function OpenEditor(ByVal strContents As String) As frmMain
        ' The file must be written before the form is created, because it is read when the form
        ' loads.
        File.WriteAllText(strFilePath, strContents)
        Dim frmEditor As New frmMain
        ' Show raises Load, so by the time the form is returned its tree and text boxes already
        ' hold the file's contents.
        frmEditor.Show()
        Return frmEditor
    End Function

    ''' <summary>
    ''' Controls(key) searches only the form's direct child controls by Name; every helper here
    ''' finds controls that way.
    ''' </summary>
    Private Function Tree(ByVal frmEditor As frmMain) As TreeView
        Return CType(frmEditor.Controls("tvwList"), TreeView)
    End Function

    Private Sub Type(ByVal frmEditor As frmMain, ByVal strName As String, ByVal strText As String)
        ' Setting Text directly stands in for typing; the handlers that run afterwards see only
        ' the final value.
        frmEditor.Controls(strName).Text = strText
    End Sub

    Private Sub Click(ByVal frmEditor As frmMain, ByVal strName As String)
        ' PerformClick runs the button's own Click handler, so each test goes through the same
        ' code a mouse click would.
        CType(frmEditor.Controls(strName), Button).PerformClick()
    End Sub

    <Fact>
    Public Sub StartShowsThemePathDatesEntriesAndAddsDefault()
        Dim frmEditor As frmMain = OpenEditor("ThemePath=" & strThemePath & vbCrLf & "[1/Jan]" & vbCrLf & "a.png = b.png" & vbCrLf & "[2/Jan]" & vbCrLf)

        Assert.Equal(strThemePath, frmEditor.Controls("txtThemePath").Text)
        Dim tvwList As TreeView = Tree(frmEditor)
        ' Three nodes: the two dates in file order, then a Default node the editor adds because
        ' the file has no [Default] section.
        Assert.Equal(3, tvwList.Nodes.Count)
        Assert.Equal("1/Jan", tvwList.Nodes(0).Text)
        Assert.Equal("a.png = b.png", tvwList.Nodes(0).Nodes(0).Text)
        ' An empty section such as [2/Jan] is still kept as a date node with no children.
        Assert.Equal(0, tvwList.Nodes(1).Nodes.Count)
        Assert.Equal("Default", tvwList.Nodes(2).Text)
        Assert.Equal("FileX = AltFileX", tvwList.Nodes(2).Nodes(0).Text)
        frmEditor.Close()

        ' On the first start there is no file yet: the editor still opens, with Default.
        File.Delete(strFilePath)
        ' The settings file is deleted above, so Load must cope with a missing file.
        frmEditor = New frmMain
        frmEditor.Show()
        Assert.Equal("Default", Tree(frmEditor).Nodes(0).Text)
        frmEditor.Close()
    End Sub

    <Fact>
    Public Sub SelectingAnEntryFillsTheFileBoxesAndMarksAMissingAlternateRed()
        ' GetTempFileName creates an empty file in the temp folder; only its name is kept, so the
        ' entry points to a file that exists under ThemePath.
        Dim strAltFile As String = Path.GetFileName(Path.GetTempFileName())
        Dim frmEditor As frmMain = OpenEditor("ThemePath=" & strThemePath & vbCrLf & "[Default]" & vbCrLf & "a.png = " & strAltFile & vbCrLf & "c.png = missing_alt.png" & vbCrLf)
        Dim tvwList As TreeView = Tree(frmEditor)

        ' Assigning SelectedNode runs the selection handler, which splits "file = alt" into the
        ' two boxes and colours the alternate by whether it exists.
        tvwList.SelectedNode = tvwList.Nodes(0).Nodes(0)
        Assert.Equal("a.png", frmEditor.Controls("txtFile").Text)
        Assert.Equal(strAltFile, frmEditor.Controls("txtAltFile").Text)
        Assert.Equal(Color.Black, frmEditor.Controls("txtAltFile").ForeColor)

        tvwList.SelectedNode = tvwList.Nodes(0).Nodes(1)
        Assert.Equal("c.png", frmEditor.Controls("txtFile").Text)
        ' missing_alt.png does not exist under ThemePath, so the alternate box turns red.
        Assert.Equal(Color.Red, frmEditor.Controls("txtAltFile").ForeColor)
        frmEditor.Close()
        File.Delete(strThemePath & strAltFile)
    End Sub

    <Fact>
    Public Sub AddNewDateWithAFilePairAndWithEmptyFileFields()
        Dim frmEditor As frmMain = OpenEditor("ThemePath=" & vbCrLf & "[Default]" & vbCrLf & "x.png = y.png" & vbCrLf)
        Dim tvwList As TreeView = Tree(frmEditor)

        Click(frmEditor, "cmdAddDate")
        Type(frmEditor, "txtDate", "5/Mar")
        Type(frmEditor, "txtFile", "a.png")
        Type(frmEditor, "txtAltFile", "b.png")
        Click(frmEditor, "cmdAddUpdate")
        ' The new date is appended after the existing Default node, at index 1.
        Assert.Equal("5/Mar", tvwList.Nodes(1).Text)
        Assert.Equal("a.png = b.png", tvwList.Nodes(1).Nodes(0).Text)

        Click(frmEditor, "cmdAddDate")
        Type(frmEditor, "txtDate", "6/Mar")
        Type(frmEditor, "txtFile", "")
        Type(frmEditor, "txtAltFile", "")
        Click(frmEditor, "cmdAddUpdate")
        Assert.Equal("6/Mar", tvwList.Nodes(2).Text)
        ' With both file boxes empty, the date is still added, but it gets no entry.
        Assert.Equal(0, tvwList.Nodes(2).Nodes.Count)
        frmEditor.Close()
    End Sub

    <Fact>
    Public Sub AddFileToThisDateAddsAnEntryButNotWithAnEmptyField()
        Dim frmEditor As frmMain = OpenEditor("ThemePath=" & vbCrLf & "[1/Jan]" & vbCrLf & "[Default]" & vbCrLf & "x.png = y.png" & vbCrLf)
        Dim tvwList As TreeView = Tree(frmEditor)

        ' Add File needs a selected date node to attach the entry to.
        tvwList.SelectedNode = tvwList.Nodes(0)
        Click(frmEditor, "cmdAddFile")
        Type(frmEditor, "txtFile", "a.png")
        Type(frmEditor, "txtAltFile", "b.png")
        Click(frmEditor, "cmdAddUpdate")
        Assert.Equal("a.png = b.png", tvwList.Nodes(0).Nodes(0).Text)

        tvwList.SelectedNode = tvwList.Nodes(0)
        Click(frmEditor, "cmdAddFile")
        Type(frmEditor, "txtFile", "c.png")
        Type(frmEditor, "txtAltFile", "")
        Click(frmEditor, "cmdAddUpdate")
        ' An empty alternate blocks the add, so the date keeps its single entry.
        Assert.Equal(1, tvwList.Nodes(0).Nodes.Count)

        ' Add New Date clears the selection, so there is no date to add a file to.
        Click(frmEditor, "cmdAddDate")
        Assert.False(frmEditor.Controls("cmdAddFile").Enabled)
        frmEditor.Close()
    End Sub

    <Fact>
    Public Sub UpdateChangesADateAndAnEntry()
        Dim frmEditor As frmMain = OpenEditor("ThemePath=" & vbCrLf & "[1/Jan]" & vbCrLf & "a.png = b.png" & vbCrLf & "[Default]" & vbCrLf)
        Dim tvwList As TreeView = Tree(frmEditor)

        tvwList.SelectedNode = tvwList.Nodes(0)
        Type(frmEditor, "txtDate", "2/Feb")
        ' While a date node is selected, Add/Update renames that date from txtDate.
        Click(frmEditor, "cmdAddUpdate")
        Assert.Equal("2/Feb", tvwList.Nodes(0).Text)

        tvwList.SelectedNode = tvwList.Nodes(0).Nodes(0)
        Type(frmEditor, "txtAltFile", "c.png")
        Click(frmEditor, "cmdAddUpdate")
        ' For an entry, the node text is rebuilt as "file = alt" from both boxes.
        Assert.Equal("a.png = c.png", tvwList.Nodes(0).Nodes(0).Text)
        frmEditor.Close()
    End Sub

    <Fact>
    Public Sub OKWritesThemePathThenDatesThenDefaultAndCancelLeavesTheFile()
        ' Default comes before the date here on purpose, so the test can show that OK reorders the
        ' sections on save.
        Dim strBefore As String = "ThemePath=/t/" & vbCrLf & "[Default]" & vbCrLf & "x.png = y.png" & vbCrLf & "[1/Jan]" & vbCrLf & "a.png = b.png" & vbCrLf

        Dim frmEditor As frmMain = OpenEditor(strBefore)
        Click(frmEditor, "cmdCancel")
        Assert.Equal(strBefore, File.ReadAllText(strFilePath))

        frmEditor = OpenEditor(strBefore)
        Click(frmEditor, "cmdOK")
        ' After OK the file holds ThemePath, a blank line before each section, every date section
        ' in tree order, and Default last.
        Assert.Equal("ThemePath=/t/" & vbCrLf & vbCrLf & "[1/Jan]" & vbCrLf & "a.png = b.png" & vbCrLf & vbCrLf & "[Default]" & vbCrLf & "x.png = y.png" & vbCrLf, File.ReadAllText(strFilePath))
    End Sub

    <Fact>
    Public Sub DeletingADatesLastEntryOffersToDeleteThatDate()
        Dim frmEditor As frmMain = OpenEditor("ThemePath=" & vbCrLf & "[1/Jan]" & vbCrLf & "a.png = b.png" & vbCrLf & "[2/Jan]" & vbCrLf & "[Default]" & vbCrLf & "x.png = y.png" & vbCrLf)
        Dim tvwList As TreeView = Tree(frmEditor)

        ' Under Mono a MessageBox is a form of its own: the timer answers each one with Yes.
        Dim objAnswer As New Timer
        objAnswer.Interval = 200
        AddHandler objAnswer.Tick, AddressOf AnswerYes
        objAnswer.Start()
        tvwList.SelectedNode = tvwList.Nodes(0).Nodes(0)
        Click(frmEditor, "cmdDelete")
        ' The timer is stopped so it cannot click a Yes button in a later step.
        objAnswer.Stop()

        ' Removing 1/Jan's only entry and answering Yes removes the date too, which leaves 2/Jan
        ' and Default.
        Assert.Equal(2, tvwList.Nodes.Count)
        Assert.Equal("2/Jan", tvwList.Nodes(0).Text)
        Assert.Equal("Default", tvwList.Nodes(1).Text)
        frmEditor.Close()

        ' Deleting the last node leaves nothing selected.
        frmEditor = OpenEditor("ThemePath=" & vbCrLf & "[Default]" & vbCrLf)
        tvwList = Tree(frmEditor)
        ' The same timer is restarted to answer the delete prompt for the lone Default node.
        objAnswer.Start()
        tvwList.SelectedNode = tvwList.Nodes(0)
        Click(frmEditor, "cmdDelete")
        objAnswer.Stop()
        Assert.Equal(0, tvwList.Nodes.Count)
        Assert.False(frmEditor.Controls("cmdAddUpdate").Enabled)
        Assert.False(frmEditor.Controls("cmdAddFile").Enabled)
        frmEditor.Close()
    End Sub

    Private Sub AnswerYes(ByVal sender As Object, ByVal e As EventArgs)
        For Each frmOpen As Form In Application.OpenForms
            For Each ctlButton As Control In frmOpen.Controls
                ' Removing "&" strips the mnemonic marker, so "&Yes" still matches; only top-level
                ' controls of each open form are searched.
                If TypeOf ctlButton Is Button AndAlso ctlButton.Text.Replace("&", "") = "Yes" Then
                    CType(ctlButton, Button).PerformClick()
                    ' Exit Sub stops the search after the first Yes button, so each tick answers
                    ' at most one dialog.
                    Exit Sub
                End If
            Next
        Next
    End Sub

End Class
