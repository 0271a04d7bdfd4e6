''' <summary>
''' Modal message box that maps its three buttons to MsgBoxResult values for the chosen button mode.
''' ShowMessage relabels and hides buttons, picks the icon, then blocks in ShowDialog. The click
''' handlers read the stored _ButtonMode, write _Answer and close the form. ShowMessage then returns
''' that answer.
''' </summary>
Public Class FrmMsgBox
    ''' <summary>
    ''' Starts as Cancel, so closing the window without pressing a button returns Cancel.
    ''' </summary>
    Private _Answer As MsgBoxResult = MsgBoxResult.Cancel
    Private _ButtonMode As msgButtonMode

    Public Enum msgAlertMode
        msgDanger
        msgSuccess
        msgWarning
        msgInfo
        msgQuestion
    End Enum

    Public Enum msgButtonMode
        msgYesNo
        msgYesNoCancel
        msgOkCancel
        msgOkOnly
    End Enum
    Public Function ShowMessage(owner As IWin32Window, Prompt As String, Optional ButtonMode As msgButtonMode = msgButtonMode.msgOkOnly, Optional AlertMode As msgAlertMode = msgAlertMode.msgInfo) As MsgBoxResult
        Label1.Text = Prompt
        _ButtonMode = ButtonMode

        ' msgYesNoCancel has no case, so all three buttons keep their designer text. In msgYesNo,
        ' CmdYes reads Yes and returns Yes, and CmdCancel reads No and returns No.
        Select Case ButtonMode
            Case msgButtonMode.msgOkCancel
                CmdNo.Visible = False
                CmdYes.Text = "OK"
            Case msgButtonMode.msgYesNo
                CmdNo.Visible = False
                CmdYes.Text = "Yes"
                CmdCancel.Text = "No"
            ' Only CmdNo stays visible, labelled OK, and CmdNo_Click maps it to Ok in this mode.
            Case msgButtonMode.msgOkOnly
                CmdYes.Visible = False
                CmdCancel.Visible = False
                CmdNo.Text = "OK"
        End Select

        Select Case AlertMode
            Case msgAlertMode.msgDanger
                PictureBox1.Image = My.Resources.msg_danger
            Case msgAlertMode.msgInfo
                PictureBox1.Image = My.Resources.msg_info
            Case msgAlertMode.msgQuestion
                PictureBox1.Image = My.Resources.msg_question
            Case msgAlertMode.msgSuccess
                PictureBox1.Image = My.Resources.msg_success
            Case msgAlertMode.msgWarning
                PictureBox1.Image = My.Resources.msg_exclamation
        End Select
        ' Blocks until a click handler closes the form. The form is then disposed by FormClosed,
        ' so a new instance is needed for each message.
        Me.ShowDialog(owner)
        Return _Answer
    End Function
    Private Sub CmdYes_Click(sender As Object, e As EventArgs) Handles CmdYes.Click
        Select Case _ButtonMode
            Case msgButtonMode.msgOkCancel, msgButtonMode.msgOkOnly
                _Answer = MsgBoxResult.Ok
            Case Else
                _Answer = MsgBoxResult.Yes
        End Select
        Me.Close()
    End Sub

    Private Sub CmdNo_Click(sender As Object, e As EventArgs) Handles CmdNo.Click
        ' No case for msgOkCancel because CmdNo is hidden in that mode; _Answer would keep its
        ' Cancel default.
        Select Case _ButtonMode
            Case msgButtonMode.msgOkOnly
                _Answer = MsgBoxResult.Ok
            Case msgButtonMode.msgYesNo, msgButtonMode.msgYesNoCancel
                _Answer = MsgBoxResult.No
        End Select
        Me.Close()
    End Sub
    Private Sub CmdCancel_Click(sender As Object, e As EventArgs) Handles CmdCancel.Click
        Select Case _ButtonMode
            Case msgButtonMode.msgYesNo
                _Answer = MsgBoxResult.No
            Case Else
                _Answer = MsgBoxResult.Cancel
        End Select
        Me.Close()
    End Sub
    Private Sub FrmMsgBox_FormClosed(sender As Object, e As FormClosedEventArgs) Handles Me.FormClosed
        ' Disposes the dialog once it closes. ShowMessage can still return _Answer afterwards
        ' because it is a plain field.
        MyBase.Dispose()
    End Sub
End Class
