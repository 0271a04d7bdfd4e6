Public Class FrmMain

    ''' <summary>
    ''' Setting e.Action to None keeps the tab. Otherwise the designer's RemovePageAndDispose
    ''' removes and disposes the page along with its MainControl.
    ''' </summary>
    Private Sub Nav_CloseAction(sender As Object, e As Krypton.Navigator.CloseActionEventArgs) Handles Nav.CloseAction
        ' Never close the Home page (index 0).
        If e.Index = 0 Then
            e.Action = Krypton.Navigator.CloseButtonAction.None
            Return
        End If

        ' ── Guard — unsaved-changes check ──────────────────────────────────────
        Dim page As Krypton.Navigator.KryptonPage = Nav.Pages(e.Index)
        If page.Controls.Count = 0 Then Return

        ' Project pages hold their MainControl at Controls(0). Any other page closes without a
        ' prompt.
        Dim mc As MainControl = TryCast(page.Controls(0), MainControl)
        If mc Is Nothing Then Return

        ' A control with no project loaded has nothing to lose, so it closes without asking.
        If mc._project IsNot Nothing AndAlso mc._project.IsDirty Then
            Dim result As MsgBoxResult = FrmMsgBox.ShowMessage(Me,
                $"The current project has unsaved changes.{vbCrLf}Do you want to save before closing?",
                FrmMsgBox.msgButtonMode.msgYesNoCancel,
                FrmMsgBox.msgAlertMode.msgQuestion)

            If result = MsgBoxResult.Cancel Then
                e.Action = Krypton.Navigator.CloseButtonAction.None
                Return
            ElseIf result = MsgBoxResult.Yes Then
                ' If the save fails, the tab stays open so the unsaved work is not disposed with
                ' the page.
                If Not mc.SaveProject() Then
                    e.Action = Krypton.Navigator.CloseButtonAction.None
                    Return
                End If
            Else
                ' Discard (No) — allow close to proceed.

            End If
        End If
    End Sub

    Private Sub HmiNewProject_LabelMouseClick(sender As Object, e As EventArgs) Handles HmiNewProject.LabelMouseClick
        Dim newPage As New Krypton.Navigator.KryptonPage
        newPage.Text = "New Project"
        newPage.TextTitle = "New Project"
        ' A fresh GUID keeps pages apart even when titles match, such as two "New Project" tabs.
        newPage.UniqueName = Guid.NewGuid.ToString()

        ' ── Main control ───────────────────────────────────────
        Dim mc As New MainControl
        mc.Dock = DockStyle.Fill
        newPage.Controls.Add(mc)

        ' ── Add the page with the control to the KryptonNavigator ──────────────────────────────────────────────────────────────────
        newPage.Tag = mc
        Me.Nav.Pages.Add(newPage)
        Me.Nav.SelectedPage = newPage
    End Sub

    Private Sub HmiOpenProject_LabelMouseClick(sender As Object, e As EventArgs) Handles HmiOpenProject.LabelMouseClick
        Using ofd As New OpenFileDialog()
            ofd.Filter = "Ixdato Project|*.viktrdb"
            If ofd.ShowDialog() = DialogResult.OK Then
                Try
                    ' Create the new page
                    Dim newPage As New Krypton.Navigator.KryptonPage
                    newPage.Text = IO.Path.GetFileName(ofd.FileName)
                    newPage.TextTitle = IO.Path.GetFileName(ofd.FileName)
                    newPage.UniqueName = Guid.NewGuid.ToString()

                    ' ── Main control ───────────────────────────────────────
                    Dim mc As New MainControl
                    mc.Dock = DockStyle.Fill

                    ' The project is opened before the page is added. If OpenProject throws, no
                    ' tab is created and only the error message is shown.
                    Call mc.OpenProject(ofd.FileName)
                    newPage.Controls.Add(mc)

                    ' ── Add the page with the control to the KryptonNavigator ──────────────────────────────────────────────────────────────────
                    newPage.Tag = mc
                    Me.Nav.Pages.Add(newPage)
                    Me.Nav.SelectedPage = newPage
                Catch ex As Exception
                    Call FrmMsgBox.ShowMessage(Me, ex.Message, FrmMsgBox.msgButtonMode.msgOkOnly, FrmMsgBox.msgAlertMode.msgDanger)
                End Try
            End If
        End Using
    End Sub

    Private Sub HmiCloseProgram_LabelMouseClick(sender As Object, e As EventArgs) Handles HmiCloseProgram.LabelMouseClick
        Me.Close()
    End Sub

    Private Sub FrmMain_FormClosing(sender As Object, e As FormClosingEventArgs) Handles Me.FormClosing
        ' Collect all project MainControls that have unsaved changes.
        Dim dirtyControls As New List(Of MainControl)()
        ' Index 0 is the designer's Home page, which holds no MainControl.
        For i As Integer = 1 To Me.Nav.Pages.Count - 1   ' skip Home page (index 0)
            Dim page As Krypton.Navigator.KryptonPage = Me.Nav.Pages(i)
            If page.Controls.Count = 0 Then Continue For
            Dim mc As MainControl = TryCast(page.Controls(0), MainControl)
            If mc Is Nothing Then Continue For
            If mc._project IsNot Nothing AndAlso mc._project.IsDirty Then
                dirtyControls.Add(mc)
            End If
        Next

        ' No dirty projects — the closing main form ends the program.
        If dirtyControls.Count = 0 Then
            Return
        End If

        ' ── Show the exit-decision dialog ─────────────────────────────────────
        Dim mode As FrmCloseProgram.EResponseMode
        ' The count picks the question mode: one project versus several.
        If dirtyControls.Count = 1 Then
            mode = FrmCloseProgram.ShowMessage(
                "One project has unsaved changes, do you want to save it?",
                FrmCloseProgram.EQuestionMode.qmSaveOneAndExit)
        Else
            mode = FrmCloseProgram.ShowMessage(
                $"There are {dirtyControls.Count} projects with unsaved changes, do you want to save them first?",
                FrmCloseProgram.EQuestionMode.qmSaveAllAndExit)
        End If

        Select Case mode
            Case FrmCloseProgram.EResponseMode.rmCancel
                ' Cancelling leaves every tab and its unsaved state untouched.
                e.Cancel = True

            Case FrmCloseProgram.EResponseMode.rmExitWithoutSaving
                ' Fall through — do not cancel the close.

            Case FrmCloseProgram.EResponseMode.rmReviewProjects
                ' Close every project tab one at a time (Nav raises CloseAction for
                ' each tab; we call PerformCloseAction to trigger the unsaved-changes
                ' dialog for each project in turn).
                ' Iterate backwards so page indices remain valid as tabs are removed.
                For i As Integer = Me.Nav.Pages.Count - 1 To 1 Step -1
                    Dim page As Krypton.Navigator.KryptonPage = Me.Nav.Pages(i)
                    If page.Controls.Count = 0 Then Continue For
                    Dim mc As MainControl = TryCast(page.Controls(0), MainControl)
                    If mc Is Nothing Then Continue For
                    ' This raises Nav_CloseAction for each tab, so every dirty project gets its
                    ' own Yes/No/Cancel prompt.
                    Me.Nav.PerformCloseAction(page)
                Next
                ' A tab kept by Cancel (or by a failed save) keeps the program open.
                If Me.Nav.Pages.Count > 1 Then e.Cancel = True

            Case FrmCloseProgram.EResponseMode.rmSaveOneOrAll
                ' Save every dirty project; cancel the exit if one save fails.
                For Each mc In dirtyControls
                    ' Projects are saved in tab order. Those saved before a failure stay saved,
                    ' and the program stays open.
                    If Not mc.SaveProject() Then
                        e.Cancel = True
                        Exit For
                    End If
                Next
        End Select
    End Sub

    Protected Overrides Function ProcessCmdKey(ByRef msg As Message, keyData As Keys) As Boolean
        ' Guard: no page selected yet.
        If Nav.SelectedPage Is Nothing Then
            Return MyBase.ProcessCmdKey(msg, keyData)
        End If

        ' Only forward to a MainControl when a project page is active.
        Dim mc As MainControl = TryCast(Nav.SelectedPage.Controls(0), MainControl)
        ' On the Home page, Controls(0) is TableLayoutPanel1, so the cast yields Nothing and keys
        ' go to the normal handling.
        If mc Is Nothing Then
            Return MyBase.ProcessCmdKey(msg, keyData)
        End If

        ' Let MainControl claim the shortcut if it can.
        If mc.HandleShortcut(keyData) Then
            ' Returning True marks the key as handled, so the form and the focused control never
            ' receive it.
            Return True
        End If

        Return MyBase.ProcessCmdKey(msg, keyData)
    End Function

    Private Sub FrmMain_Load(sender As Object, e As EventArgs) Handles MyBase.Load
        Me.KeyPreview = True
        Call WindowHeaderDarkMode1.Apply()
    End Sub
End Class
