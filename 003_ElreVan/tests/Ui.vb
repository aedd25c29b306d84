Imports System.Windows.Forms

' Drives the program as its user does: signs in through Loginfrm, and answers the modal windows
' (MsgBox, RadMessageBox, ShowDialog) that a step opens.
Friend Module Ui

    Friend ReadOnly Property Main As MDIParent1
        Get
            Return ElreVan.My.MyProject.Forms.MDIParent1
        End Get
    End Property

    Friend Sub SignIn(Optional user As String = "admin", Optional password As String = "admin")
        Main.UserID_lbl.Text = "0"
        Dim login As New Loginfrm
        login.UserTxt.Text = user
        login.PasswordTxt.Text = password
        login.Show()
        login.EntrarBtn.PerformClick()
        Main.Show()
    End Sub

    ''' <summary>
    ''' Runs step. Each modal window it opens is handed to answer, or closed when answer is Nothing
    ''' or returns; the text of each one (title and labels) is returned in order. Modal windows open
    ''' before it (a step run from inside another window's answer) are left alone.
    ''' </summary>
    Friend Function WithDialogs(stepToRun As Action, Optional answer As Action(Of Form) = Nothing) As List(Of String)
        Dim seen As New List(Of String)
        Dim handled As New HashSet(Of Form)(Application.OpenForms.OfType(Of Form)().Where(Function(x) x.Modal))
        Dim closer As New Timer With {.Interval = 150}
        AddHandler closer.Tick, Sub()
                                    For Each f In Application.OpenForms.OfType(Of Form)().Where(Function(x) x.Modal AndAlso Not handled.Contains(x)).ToList()
                                        handled.Add(f)
                                        seen.Add(f.Text & ": " & MessageOf(f) & String.Join(" ", AllControls(f).OfType(Of Label)().Select(Function(l) l.Text)))
                                        If answer IsNot Nothing Then answer(f)
                                        If f.Visible Then f.Close()
                                    Next
                                End Sub
        closer.Start()
        Try
            stepToRun()
            Application.DoEvents()
        Finally
            closer.Stop()
        End Try
        Return seen
    End Function

    ''' <summary>The text of a message box (Mono draws it, with no label).</summary>
    Private Function MessageOf(f As Form) As String
        Dim field = f.GetType().GetField("msgbox_text", Reflection.BindingFlags.NonPublic Or Reflection.BindingFlags.Instance)
        Return If(field Is Nothing, "", CStr(field.GetValue(f)))
    End Function

    ''' <summary>Clicks the button of a message box whose text is given (as "Yes", "No").</summary>
    Friend Sub Click(f As Form, buttonText As String)
        AllControls(f).OfType(Of Button)().First(Function(b) b.Text.Replace("&", "") = buttonText).PerformClick()
    End Sub

    Friend Iterator Function AllControls(parent As Control) As IEnumerable(Of Control)
        For Each c As Control In parent.Controls
            Yield c
            For Each child In AllControls(c)
                Yield child
            Next
        Next
    End Function

    Friend Function Scalar(sql As String, ParamArray values() As Object) As String
        Dim cmd As New MySqlCommand(sql)
        For i = 0 To values.Length - 1
            cmd.Parameters.AddWithValue("@p" & i, values(i))
        Next
        Return ModelMain._execScalar(cmd)
    End Function
End Module

Friend Module GridUi
    ''' <summary>Double-clicks a cell as the user does: it becomes the current cell, then the grid raises CellDoubleClick.</summary>
    Friend Sub DoubleClickCell(grid As DataGridView, rowIndex As Integer, columnName As String)
        Dim cell = grid.Rows(rowIndex).Cells(columnName)
        grid.CurrentCell = cell
        GetType(DataGridView).GetMethod("OnCellDoubleClick", Reflection.BindingFlags.NonPublic Or Reflection.BindingFlags.Instance).
            Invoke(grid, {New DataGridViewCellEventArgs(cell.ColumnIndex, rowIndex)})
    End Sub

    ''' <summary>Clicks a link label (Todos, Ninguno) as the user does.</summary>
    Friend Sub ClickLink(link As LinkLabel)
        GetType(LinkLabel).GetMethod("OnLinkClicked", Reflection.BindingFlags.NonPublic Or Reflection.BindingFlags.Instance).
            Invoke(link, {New LinkLabelLinkClickedEventArgs(link.Links(0))})
    End Sub

    Friend Function RowOf(grid As DataGridView, column As String, value As Object) As Integer
        Return grid.Rows.Cast(Of DataGridViewRow)().First(Function(r) r.Cells(column).Value.ToString() = value.ToString()).Index
    End Function
End Module

Friend Module DesktopUi
    ''' <summary>
    ''' Runs step with an xdg-open of the test's own first on PATH, and returns what the program asked it to open.
    ''' </summary>
    Friend Function Opened(stepToRun As Action) As List(Of String)
        Dim dir = IO.Directory.CreateDirectory(IO.Path.Combine(IO.Path.GetTempPath(), "xdg-" & Guid.NewGuid().ToString("N"))).FullName
        Dim log = IO.Path.Combine(dir, "opened.txt")
        IO.File.WriteAllText(IO.Path.Combine(dir, "xdg-open"), "#!/bin/sh" & vbLf & "echo ""$1"" >> '" & log & "'" & vbLf)
        Process.Start("chmod", "+x " & IO.Path.Combine(dir, "xdg-open")).WaitForExit()
        Dim path = Environment.GetEnvironmentVariable("PATH")
        Environment.SetEnvironmentVariable("PATH", dir & ":" & path)
        Try
            stepToRun()
        Finally
            Environment.SetEnvironmentVariable("PATH", path)
        End Try
        For i = 1 To 50
            If IO.File.Exists(log) Then Exit For
            Threading.Thread.Sleep(100)
        Next
        Return If(IO.File.Exists(log), IO.File.ReadAllLines(log).ToList(), New List(Of String))
    End Function
End Module
