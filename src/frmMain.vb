''' <summary>
''' Keeps a text list of alternate theme files per day, and either swaps them into place or lets the
''' user edit the list. On load, the settings file beside the program is created if it is absent and
''' opened for input. Its file number is handed to either subSilentProcess or subShowEditing, and
''' each of them reads it and closes it. The file holds a ThemePath= line followed by bracketed day
''' sections, named in d/MMM form or Default, each listing File = AltFile lines relative to the
''' theme path. The tree view mirrors that layout, with dates as top nodes and entries as their
''' children, and cmdOK_Click writes the tree back over the file with Default sections last.
''' </summary>
Public Class frmMain

    Private Sub frmMain_Load( _
     ByVal sender As System.Object, _
     ByVal e As System.EventArgs _
    ) Handles MyBase.Load

        Dim intFreeFile As Integer
        Dim strFilePath As String
        Dim strDate As String
        ' Both this reader and the writer in cmdOK_Click build the same path in the program's own
        ' folder.
        strFilePath = System.AppDomain.CurrentDomain.BaseDirectory() & "MoodleThemeImager.txt"

        ' The calendar uses the same d/MMM format to fill txtDate, so a section added in the
        ' editor matches the day it names; 25 December gives 25/Dec where the culture uses / and
        ' English month names.
        strDate = Date.Now.ToString("d/MMM")

        ' get a free file object
        intFreeFile = FreeFile()

        ' On the first start there is no file yet, so one holding only the ThemePath line is
        ' written.
        If Dir(strFilePath) = "" Then
            FileOpen(intFreeFile, strFilePath, OpenMode.Output)
            PrintLine(intFreeFile, "ThemePath=")
            FileClose(intFreeFile)
        End If

        ' The file stays open under this number until the routine chosen below closes it.
        FileOpen(intFreeFile, strFilePath, OpenMode.Input)

        ' The /s switch applies today's section and closes the form before it is shown. The /test
        ' switch takes the argument after it as the date, e.g. /test 25/Dec, and does not close
        ' the form.
        If My.Application.CommandLineArgs.Contains("/s") Then
            subSilentProcess(intFreeFile, strDate)
            Me.Close()
        ElseIf My.Application.CommandLineArgs.Contains("/test") Then
            Dim strTestDate As String
            strTestDate = My.Application.CommandLineArgs(My.Application.CommandLineArgs.IndexOf("/test") + 1)
            subSilentProcess(intFreeFile, strTestDate)
        Else
            subShowEditing(intFreeFile)
        End If


    End Sub

    ''' <summary>
    ''' Applies the first section named after the given date or Default, ignoring case: for each of
    ''' its entries the live file is deleted and the alternate is copied over it, both under
    ''' ThemePath. Only one section is applied, because the loop ends after it.
    ''' </summary>
    Private Sub subSilentProcess(ByVal intFreeFile As Integer, ByVal strDate As String)

        Dim strDataIn As String
        ' used to duplicate all files so copy to other files
        Dim ThemePath As String = ""

        ' The first line is read before the loop, so each branch reads its own next line and the
        ' loop test only checks for more input.
        strDataIn = LineInput(intFreeFile)

        ' A ThemePath line sets the folder prefix for every later entry; "ThemePath=" is 10
        ' characters, so Substring(10) turns ThemePath=C:\theme\ into C:\theme\.
        Do While Not EOF(intFreeFile)

            ' Lines Not read = Lines Read - Lines Cut Off

            If strDataIn.StartsWith("ThemePath=") Then

                ' using "Lines Not read" (above) to skip character count
                ThemePath = strDataIn.Substring(10)
                strDataIn = LineInput(intFreeFile)

            ElseIf strDataIn.ToLower = "[" & strDate.ToLower & "]" Or strDataIn.ToLower = "[default]" Then


                ' Entry names are joined straight onto ThemePath, so the path line must come
                ' before the matching section to be used at all.
                If ThemePath = "" Then
                    MessageBox.Show("The ThemePath item has not been set before the first item", "ThemePath not set", MessageBoxButtons.OK, MessageBoxIcon.Error)

                    ' The file is closed here because Exit Sub skips the FileClose at the end.
                    FileClose(intFreeFile)

                    Exit Sub
                End If

                ' Entries are read until a line starting with "[" (the next section) or the end of
                ' the file.
                strDataIn = LineInput(intFreeFile)

                While Not strDataIn.StartsWith("[")
                    ' An entry is applied only when its alternate exists under ThemePath. Blank
                    ' lines, such as the one cmdOK_Click writes before each section, are passed
                    ' over. The alternate name is everything after "=", trimmed.
                    If strDataIn <> "" And Dir(ThemePath & Trim(strDataIn.Substring(strDataIn.IndexOf("=") + 1))) <> "" Then
                        ' The live file is deleted, when there is one, before the alternate is
                        ' copied over it.
                        If Dir(ThemePath & Trim(strDataIn.Substring(0, strDataIn.IndexOf("=") - 1))) <> "" Then
                            ' The live name stops one character before "=", which drops the space
                            ' the editor writes in " = ". For "logo.png = xmas.png", IndexOf("=")
                            ' is 9, so Substring(0, 8) gives logo.png and Substring(10) trimmed
                            ' gives xmas.png.
                            Kill(ThemePath & Trim(strDataIn.Substring(0, strDataIn.IndexOf("=") - 1)))
                        End If
                        FileCopy(ThemePath & Trim(strDataIn.Substring(strDataIn.IndexOf("=") + 1)), ThemePath & Trim(strDataIn.Substring(0, strDataIn.IndexOf("=") - 1)))
                    End If

                    ' At end of file the outer Do is left at once, since there is no further line
                    ' to read.
                    If EOF(intFreeFile) Then
                        Exit Do
                    Else
                        strDataIn = LineInput(intFreeFile)
                    End If
                End While
                ' Stopping after the first match means a Default section further down is not
                ' applied when a dated section matched first.
                Exit Do

            Else

                ' Lines outside a matching section are skipped.
                strDataIn = LineInput(intFreeFile)

            End If

        Loop

        FileClose(intFreeFile)


    End Sub


    ''' <summary>
    ''' The ThemePath line fills txtThemePath, and each bracketed line becomes a top node. Each line
    ''' containing " = " becomes a child of the most recent top node.
    ''' </summary>
    Private Sub subShowEditing(ByVal intFreeFile As Integer)

        Dim strDataIn As String
        Dim nodNode As TreeNode
        Dim booDefaultExists As Boolean

        While Not EOF(intFreeFile)

            strDataIn = LineInput(intFreeFile)

            ' Lines Not read = Lines Read - Lines Cut Off

            If strDataIn.StartsWith("ThemePath=") Then

                txtThemePath.Text = strDataIn.Substring(10)

            ElseIf strDataIn.StartsWith("[") And strDataIn.EndsWith("]") Then

                ' The brackets are stripped: "[25/Dec]" has length 8, so Substring(1, 6) gives
                ' 25/Dec.
                nodNode = tvwList.Nodes.Add(strDataIn.Substring(1, strDataIn.Length - 2))

                If strDataIn.ToLower = "[default]" Then
                    booDefaultExists = True
                End If

            ElseIf InStr(strDataIn, " = ") > 0 Then

                ' The entry keeps its full "File = AltFile" text; HandleListEntry splits it and
                ' cmdOK_Click writes it back unchanged.
                nodNode.Nodes.Add(strDataIn)

                nodNode.Expand()
            End If


        End While

        ' When no Default section was read, one is added with a placeholder entry, so the tree has
        ' at least one node for the Nodes(0) call below.
        If Not booDefaultExists Then
            'automatically add default so we have a default theme
            Dim nodDefault As TreeNode
            nodDefault = tvwList.Nodes.Add("Default")
            nodDefault.Nodes.Add("FileX = AltFileX")
            nodDefault = Nothing
        End If
        tvwList.Nodes(0).EnsureVisible()

        FileClose(intFreeFile)

    End Sub

    Private Sub tvwList_AfterSelect( _
     ByVal sender As Object, _
     ByVal e As System.Windows.Forms.TreeViewEventArgs _
    ) Handles tvwList.AfterSelect

        HandleListEntry(e.Node)

    End Sub

    ''' <summary>
    ''' Returning to the tree re-applies the selected node's state after HandleListExit disabled the
    ''' editing controls.
    ''' </summary>
    Private Sub tvwList_Enter( _
     ByVal sender As Object, _
     ByVal e As System.EventArgs _
    ) Handles tvwList.Enter

        If tvwList.SelectedNode IsNot Nothing Then
            HandleListEntry(tvwList.SelectedNode)
        End If

    End Sub

    ''' <summary>
    ''' A top node (Level 0) is a date, so only the date box and Add File are offered; a child is an
    ''' entry, so only the file boxes are. The button becomes Update, so cmdAddUpdate_Click changes
    ''' this node instead of adding one.
    ''' </summary>
    Private Sub HandleListEntry(ByVal nodSelectedNode As TreeNode)

        cmdDelete.Enabled = True
        cmdAddFile.Enabled = (nodSelectedNode.Level = 0)
        lblDate.Enabled = (nodSelectedNode.Level = 0)
        txtDate.Enabled = (nodSelectedNode.Level = 0)
        lblFile.Enabled = Not (nodSelectedNode.Level = 0)
        txtFile.Enabled = Not (nodSelectedNode.Level = 0)
        cmdBrowseSetFile.Enabled = Not (nodSelectedNode.Level = 0)
        lblAltFile.Enabled = Not (nodSelectedNode.Level = 0)
        txtAltFile.Enabled = Not (nodSelectedNode.Level = 0)
        cmdBrowseAltFile.Enabled = Not (nodSelectedNode.Level = 0)
        cmdAddUpdate.Text = "Update"
        cmdAddUpdate.Enabled = True

        If nodSelectedNode.Level = 0 Then
            ' This is date
            txtDate.Text = nodSelectedNode.Text
        Else
            ' This is file alternative
            txtFile.Text = Trim(nodSelectedNode.Text.Substring(0, nodSelectedNode.Text.IndexOf("=") - 1))
            ' The entry is split the same way as in subSilentProcess, with the live name ending
            ' one character before "=".
            txtAltFile.Text = Trim(nodSelectedNode.Text.Substring(nodSelectedNode.Text.IndexOf("=") + 1))

            ' The alternate is shown in red when no such file exists under the theme path, the
            ' same case in which subSilentProcess skips the entry.
            If Dir(txtThemePath.Text & txtAltFile.Text) = "" Then
                txtAltFile.ForeColor = Color.Red
            Else
                txtAltFile.ForeColor = Color.Black
            End If
        End If

    End Sub

    Private Sub txtThemePath_Enter( _
     ByVal sender As Object, _
     ByVal e As System.EventArgs _
    ) Handles txtThemePath.Enter

        HandleListExit()

    End Sub

    ''' <summary>
    ''' Disables editing while the theme path box has focus; cmdAddFile keeps whatever state it had.
    ''' </summary>
    Private Sub HandleListExit()

        cmdDelete.Enabled = False
        lblDate.Enabled = False
        txtDate.Enabled = False
        lblFile.Enabled = False
        txtFile.Enabled = False
        cmdBrowseSetFile.Enabled = False
        lblAltFile.Enabled = False
        txtAltFile.Enabled = False
        cmdBrowseAltFile.Enabled = False
        cmdAddUpdate.Enabled = False

    End Sub

    ''' <summary>
    ''' All boxes are enabled, so a new date can be given together with its first entry.
    ''' </summary>
    Private Sub cmdAddDate_Click( _
     ByVal sender As System.Object, _
     ByVal e As System.EventArgs _
    ) Handles cmdAddDate.Click

        lblDate.Enabled = True
        txtDate.Enabled = True
        lblFile.Enabled = True
        txtFile.Enabled = True
        cmdBrowseSetFile.Enabled = True
        lblAltFile.Enabled = True
        txtAltFile.Enabled = True
        cmdBrowseAltFile.Enabled = True
        cmdAddUpdate.Text = "Add"
        cmdAddUpdate.Enabled = True

        ' Clearing the selection means Add creates a new date instead of changing the selected
        ' one, and leaves no date to add a file to.
        tvwList.SelectedNode = Nothing
        cmdAddFile.Enabled = False

        txtDate.Select()

    End Sub

    ''' <summary>
    ''' Add File is enabled only while a date node is selected. Turning the date box off here makes
    ''' cmdAddUpdate_Click add the entry under that date.
    ''' </summary>
    Private Sub cmdAddFile_Click( _
     ByVal sender As System.Object, _
     ByVal e As System.EventArgs _
    ) Handles cmdAddFile.Click

        lblDate.Enabled = False
        txtDate.Enabled = False
        lblFile.Enabled = True
        txtFile.Enabled = True
        cmdBrowseSetFile.Enabled = True
        lblAltFile.Enabled = True
        txtAltFile.Enabled = True
        cmdBrowseAltFile.Enabled = True
        cmdAddUpdate.Text = "Add"
        cmdAddUpdate.Enabled = True

        txtFile.Select()

    End Sub

    Private Sub cmdDelete_Click( _
     ByVal sender As System.Object, _
     ByVal e As System.EventArgs _
    ) Handles cmdDelete.Click

        ' Deletion asks for confirmation first, and No is the default answer.
        If tvwList.SelectedNode Is Nothing Then
            Exit Sub
        End If

        If MessageBox.Show( _
         "Are you sure you want to delete " & tvwList.SelectedNode.Text & "?", _
         "Confirm Delete", _
         MessageBoxButtons.YesNo, _
         MessageBoxIcon.Question, _
         MessageBoxDefaultButton.Button2 _
        ) = DialogResult.Yes Then

            Dim nodParent As TreeNode
            nodParent = tvwList.SelectedNode.Parent
            tvwList.SelectedNode.Remove()
            ' When an entry is removed its date is selected, so the check below offers that date.
            If nodParent IsNot Nothing Then
                tvwList.SelectedNode = nodParent
            End If

        End If

        ' A date with no entries is offered for removal as well, whether its last entry was just
        ' removed or it was already empty.
        If tvwList.SelectedNode IsNot Nothing AndAlso tvwList.SelectedNode.Level = 0 AndAlso tvwList.SelectedNode.Nodes.Count = 0 Then
            ' have all child items as well delete the date
            If MessageBox.Show( _
             "Do you want to delete the whole " & tvwList.SelectedNode.Text & " date entry?", _
             "Confirm Delete", _
             MessageBoxButtons.YesNo, _
             MessageBoxIcon.Question, _
             MessageBoxDefaultButton.Button2 _
            ) = DialogResult.Yes Then

                tvwList.SelectedNode.Remove()

            End If

        End If

        ' With nothing left selected there is nothing to update, delete or add a file to.
        If tvwList.SelectedNode Is Nothing Then
            HandleListExit()
            cmdAddFile.Enabled = False
        End If

    End Sub

    Private Sub txtDate_Enter( _
     ByVal sender As Object, _
     ByVal e As System.EventArgs _
    ) Handles txtDate.Enter

        ' The calendar is brought in front because it overlaps other controls.
        objCalendar.BringToFront()
        objCalendar.Visible = True

    End Sub

    Private Sub objCalendar_DateSelected( _
     ByVal sender As Object, _
     ByVal e As System.Windows.Forms.DateRangeEventArgs _
    ) Handles objCalendar.DateSelected

        ' This uses the same d/MMM format that frmMain_Load uses to find today's section.
        txtDate.Text = e.Start.ToString("d/MMM")

        objCalendar.Visible = False

    End Sub

    Private Sub txtDate_Leave( _
     ByVal sender As Object, _
     ByVal e As System.EventArgs _
    ) Handles txtDate.Leave

        objCalendar.Visible = False

    End Sub

    ''' <summary>
    ''' The action depends on the button text and on the date box. Add with the date box enabled
    ''' makes a new top node, plus an entry when both file boxes are filled. Add with it disabled
    ''' puts an entry under the selected date. Update renames the selected node. Entries are joined
    ''' with " = ", which subShowEditing recognises and subSilentProcess splits.
    ''' </summary>
    Private Sub cmdAddUpdate_Click( _
     ByVal sender As System.Object, _
     ByVal e As System.EventArgs _
    ) Handles cmdAddUpdate.Click

        If cmdAddUpdate.Text = "Add" Then

            If txtDate.Enabled Then
                Dim nodNode As TreeNode
                nodNode = tvwList.Nodes.Add(txtDate.Text)

                If txtFile.Text <> "" And txtAltFile.Text <> "" Then
                    nodNode.Nodes.Add(txtFile.Text & " = " & txtAltFile.Text)
                    nodNode.Expand()
                End If
                nodNode = Nothing
            ElseIf txtFile.Text <> "" And txtAltFile.Text <> "" Then
                Dim nodSelectedNode As TreeNode
                nodSelectedNode = tvwList.SelectedNode
                nodSelectedNode.Nodes.Add(txtFile.Text & " = " & txtAltFile.Text)
                nodSelectedNode.Expand()
                nodSelectedNode = Nothing
            End If

        Else

            If txtDate.Enabled Then
                tvwList.SelectedNode.Text = txtDate.Text
            ElseIf txtFile.Text <> "" And txtAltFile.Text <> "" Then
                tvwList.SelectedNode.Text = txtFile.Text & " = " & txtAltFile.Text
            End If

        End If

        tvwList.Focus()

    End Sub

    ''' <summary>
    ''' Rebuilds and overwrites the file from the tree: the ThemePath line first, then every
    ''' non-Default date, then Default sections, each section preceded by a blank line. Writing
    ''' Default last lets subSilentProcess, which stops at its first match, prefer a dated section.
    ''' </summary>
    Private Sub cmdOK_Click( _
     ByVal sender As System.Object, _
     ByVal e As System.EventArgs _
    ) Handles cmdOK.Click

        Dim intTopNode As Integer
        Dim ThemeData As String
        Dim ThemeDefault As String
        Dim ThemeNoDefault As String
        Dim intChildNode As Integer
        Dim intFreeFile As Integer

        ThemeData = "ThemePath=" & txtThemePath.Text

        ThemeDefault = ""
        ThemeNoDefault = ""

        For intTopNode = 0 To tvwList.Nodes.Count - 1

            ' This ignores case, like the [default] test in subSilentProcess.
            If tvwList.Nodes(intTopNode).Text.ToLower = "default" Then
                ThemeDefault = ThemeDefault & vbCrLf & "[" & tvwList.Nodes(intTopNode).Text & "]" & vbCrLf
            Else
                ThemeNoDefault = ThemeNoDefault & vbCrLf & "[" & tvwList.Nodes(intTopNode).Text & "]" & vbCrLf
            End If

            For intChildNode = 0 To tvwList.Nodes(intTopNode).Nodes.Count - 1
                If tvwList.Nodes(intTopNode).Text.ToLower = "default" Then
                    ThemeDefault = ThemeDefault & tvwList.Nodes(intTopNode).Nodes(intChildNode).Text + vbCrLf
                Else
                    ThemeNoDefault = ThemeNoDefault & tvwList.Nodes(intTopNode).Nodes(intChildNode).Text + vbCrLf
                End If
            Next
        Next

        ' get a free file object
        intFreeFile = FreeFile()
        FileOpen(intFreeFile, System.AppDomain.CurrentDomain.BaseDirectory() & "MoodleThemeImager.txt", OpenMode.Output)
        Print(intFreeFile, ThemeData & vbCrLf & ThemeNoDefault & ThemeDefault)
        FileClose(intFreeFile)

        Me.Close()

    End Sub

    Private Sub cmdCancel_Click( _
     ByVal sender As System.Object, _
     ByVal e As System.EventArgs _
    ) Handles cmdCancel.Click

        Me.Close()

    End Sub

    ''' <summary>
    ''' The dialog opens at the current file under the theme path. The theme path is then removed
    ''' from the chosen path, so C:\theme\pix\logo.png becomes pix\logo.png.
    ''' </summary>
    Private Sub cmdBrowseSetFile_Click( _
     ByVal sender As System.Object, _
     ByVal e As System.EventArgs _
    ) Handles cmdBrowseSetFile.Click

        objBrowse.FileName = txtThemePath.Text & txtFile.Text
        If objBrowse.ShowDialog() = Windows.Forms.DialogResult.OK Then
            txtFile.Text = objBrowse.FileName.Replace(txtThemePath.Text, "")
        End If
        objBrowse.Dispose()

    End Sub

    ''' <summary>
    ''' The dialog starts at the live file's location, and the relative result fills the alternate
    ''' box.
    ''' </summary>
    Private Sub cmdBrowseAltFile_Click( _
     ByVal sender As System.Object, _
     ByVal e As System.EventArgs _
    ) Handles cmdBrowseAltFile.Click

        objBrowse.FileName = txtThemePath.Text & txtFile.Text
        If objBrowse.ShowDialog() = Windows.Forms.DialogResult.OK Then
            txtAltFile.Text = objBrowse.FileName.Replace(txtThemePath.Text, "")
        End If
        objBrowse.Dispose()

    End Sub

    Private Sub cmdBrowseThemePath_Click( _
     ByVal sender As System.Object, _
     ByVal e As System.EventArgs _
    ) Handles cmdBrowseThemePath.Click

        objBrowseThemePath.RootFolder = Environment.SpecialFolder.MyComputer
        If objBrowseThemePath.ShowDialog() = Windows.Forms.DialogResult.OK Then
            txtThemePath.Text = objBrowseThemePath.SelectedPath
            ' A trailing backslash is added because entry names are joined to the theme path by
            ' plain concatenation.
            If txtThemePath.Text.EndsWith("\") = False Then
                txtThemePath.Text = txtThemePath.Text & "\"
            End If
        End If
        objBrowseThemePath.Dispose()

    End Sub


End Class
