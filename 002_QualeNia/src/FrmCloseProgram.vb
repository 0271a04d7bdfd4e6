''' <summary>
''' Asked when the program closes while projects hold unsaved changes. One button per answer;
''' closing the window from the title bar answers rmCancel.
''' </summary>
Public Class FrmCloseProgram
    Private _Answer As EResponseMode = EResponseMode.rmCancel

    Public Enum EQuestionMode
        qmSaveOneAndExit
        qmSaveAllAndExit
    End Enum

    Public Enum EResponseMode
        rmCancel
        rmExitWithoutSaving
        rmReviewProjects
        rmSaveOneOrAll
    End Enum

    Public Function ShowMessage(Prompt As String, QuestionMode As EQuestionMode) As EResponseMode
        ' The default instance is reused, so an answer from an earlier use must not come back.
        _Answer = EResponseMode.rmCancel
        Label1.Text = Prompt
        ' One unsaved project is saved or reviewed alone; several are handled all together.
        If QuestionMode = EQuestionMode.qmSaveOneAndExit Then
            CmdSave.Text = "Save"
            CmdReview.Text = "Review project"
        Else
            CmdSave.Text = "Save all"
            CmdReview.Text = "Review projects"
        End If
        Me.ShowDialog()
        Return _Answer
    End Function

    Private Sub CmdSave_Click(sender As Object, e As EventArgs) Handles CmdSave.Click
        _Answer = EResponseMode.rmSaveOneOrAll
        Me.Close()
    End Sub

    Private Sub CmdExit_Click(sender As Object, e As EventArgs) Handles CmdExit.Click
        _Answer = EResponseMode.rmExitWithoutSaving
        Me.Close()
    End Sub

    Private Sub CmdReview_Click(sender As Object, e As EventArgs) Handles CmdReview.Click
        _Answer = EResponseMode.rmReviewProjects
        Me.Close()
    End Sub

    Private Sub CmdCancel_Click(sender As Object, e As EventArgs) Handles CmdCancel.Click
        _Answer = EResponseMode.rmCancel
        Me.Close()
    End Sub
End Class
