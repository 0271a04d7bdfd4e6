Imports System.Windows.Forms
Imports QualeNia
Imports QualeNia.Ixdato.DatabaseDesigner.Core
Imports SkiaSharp

''' <summary>The designer's file jobs: Open Project, Save, and closing the program with unsaved work.</summary>
Public Class DesignerFileTests

    ''' <summary>
    ''' One of each part: a zone, a table linked to it, a zone area with a subtracted rectangle, a
    ''' note and a flow container.
    ''' </summary>
    Private Shared Function ModelWithEveryPart() As DbProject
        Dim zone As New DbZone With {.Name = "Billing", .Color = SKColors.Teal}
        ' ZoneId links the table to the zone by Id; the save test checks that this link survives a
        ' reopen.
        Dim table As New DbTable With {.Name = "invoice", .PositionX = 80, .PositionY = 60, .ZoneId = zone.Id}
        table.Columns.Add(New DbColumn With {.Name = "id", .DataType = "INT", .IsPrimaryKey = True})
        Dim area As New ZoneBlock With {.Title = "Core", .Position = New SKPoint(10, 20), .BaseRect = New SKRect(0, 0, 400, 300)}
        area.SubtractRects.Add(New SKRect(40, 40, 120, 100))
        Dim flow As New FlowContainer With {.Name = "Checkout", .X = 600, .Y = 50, .Width = 300, .Height = 200}
        Dim project As New DbProject With {.Name = "billing"}
        project.Tables.Add(table)
        project.Zones.Add(zone)
        project.ZoneAreas.Add(area)
        project.Notes.Add(New DbNote With {.X = 30, .Y = 400, .Text = "paid monthly"})
        project.FlowContainers.Add(flow)
        Return project
    End Function

    Private Shared Function TempFile() As String
        ' A GUID name in the temp folder keeps runs from sharing a file.
        Return Path.Combine(Path.GetTempPath(), Guid.NewGuid().ToString("N") & ".viktrdb")
    End Function

    ''' <summary>Runs action; as each dialog of answers shows, in turn, its answer runs there once, as a
    ''' user would type and click in it. The dialogs stay modal, as the program shows them.</summary>
    Friend Shared Sub Answering(action As Action, ParamArray answers As (Dialog As Form, Answer As Action)())
        ' The queue keeps the answers in the order given, and only the head of the queue can run.
        Dim pending As New Queue(Of (Dialog As Form, Answer As Action))(answers)
        Dim onShow As EventHandler =
            Sub(sender, e)
                ' VisibleChanged also fires when a dialog hides, so the answer runs only while its
                ' dialog is visible and at the head of the queue.
                If pending.Count > 0 AndAlso sender Is pending.Peek().Dialog AndAlso pending.Peek().Dialog.Visible Then
                    ' BeginInvoke posts the answer to the message loop, so it runs after the
                    ' dialog has shown and started its modal loop, not inside the event itself.
                    DirectCast(sender, Form).BeginInvoke(pending.Dequeue().Answer)
                End If
            End Sub
        ' Distinct gives each dialog one handler even when it is answered more than once.
        Dim dialogs = answers.Select(Function(a) a.Dialog).Distinct().ToList()
        For Each d In dialogs : AddHandler d.VisibleChanged, onShow : Next
        Try
            action()
        Finally
            ' Handlers are removed in Finally so the shared dialog instances carry none into later
            ' tests, even when action throws.
            For Each d In dialogs : RemoveHandler d.VisibleChanged, onShow : Next
        End Try
        ' Any answer left over means its dialog never showed, and the test fails here.
        Assert.Empty(pending)
    End Sub

    <Fact>
    Public Sub OpenProject_BringsInEveryPart()
        Dim file = TempFile()
        ' The file is written by DbProjectIO directly, so opening is tested apart from the
        ' control's own save.
        DbProjectIO.SaveProject(ModelWithEveryPart(), file)
        Using ctl As New MainControl()
            ctl.OpenProject(file)

            Assert.Equal(file, ctl._project.FilePath)
            Assert.Equal("invoice", Assert.Single(ViewerTests.Field(Of List(Of DbTableVisual))(ctl, "Tables")).Table.Name)
            Assert.Single(ViewerTests.Field(Of List(Of DbNote))(ctl, "Notes"))
            Assert.Equal(1, ctl.LstTableList.Items.Count)
            Assert.Equal(1, ctl.LstZoneList.Items.Count)
            Assert.Equal("Core", Assert.Single(ctl._project.ZoneAreas).Title)
            Assert.Equal("Checkout", Assert.Single(ctl._project.FlowContainers).Name)
        End Using
    End Sub

    <Fact>
    Public Sub SaveProject_WritesFileClearsDirtyAndReopensTheSame()
        Dim file = TempFile()
        Using ctl As New MainControl()
            ctl._project = ModelWithEveryPart()
            ctl._project.FilePath = file
            ctl._project.IsDirty = True

            Assert.True(ctl.SaveProject())
            Assert.False(ctl._project.IsDirty)
            ' Reading back through DbProjectIO checks the file itself, apart from the control's
            ' state.
            Dim reopened = DbProjectIO.OpenProject(file)
            Dim area = Assert.Single(reopened.ZoneAreas)
            Assert.Equal(New SKPoint(10, 20), area.Position)
            Assert.Equal(New SKRect(0, 0, 400, 300), area.BaseRect)
            Assert.Equal(New SKRect(40, 40, 120, 100), Assert.Single(area.SubtractRects))
            Assert.Equal(reopened.Zones(0).Id, reopened.Tables(0).ZoneId)
            Assert.Equal(SKColors.Teal, reopened.Zones(0).Color)
            Assert.Equal("paid monthly", reopened.Notes(0).Text)
            Assert.Equal("Checkout", reopened.FlowContainers(0).Name)
        End Using
    End Sub

    <Fact>
    Public Sub OpenProject_OfAFileThatIsNotAProjectThrowsForTheCallerToShow()
        Dim file = TempFile()
        ' The file holds text that is not JSON; the test expects the exception to reach the
        ' caller.
        IO.File.WriteAllText(file, "not json")
        Using ctl As New MainControl()
            Assert.ThrowsAny(Of Exception)(Sub() ctl.OpenProject(file))
        End Using
    End Sub

    <Fact>
    Public Sub ClosingWithUnsavedWork_CancelOrACancelledReviewKeepsTheProgramOpen_ExitWithoutSavingCloses()
        Using main As New FrmMain()
            ' A new project page is opened; Pages(1) holds its MainControl, which is marked dirty
            ' so closing has unsaved work to ask about.
            ViewerTests.Invoke(main, "HmiNewProject_LabelMouseClick", main, EventArgs.Empty)
            DirectCast(main.Nav.Pages(1).Controls(0), MainControl)._project.IsDirty = True
            Dim ask = QualeNia.My.MyProject.Forms.FrmCloseProgram
            Dim closing = Function(answers As (Form, Action)()) As Boolean
                              ' Cancel starts False, so a True result means the handler kept the
                              ' program open.
                              Dim e As New FormClosingEventArgs(CloseReason.UserClosing, False)
                              Answering(Sub() ViewerTests.Invoke(main, "FrmMain_FormClosing", main, e), answers)
                              Return e.Cancel
                          End Function

            Assert.True(closing({(ask, AddressOf ask.CmdCancel.PerformClick)}))
            Dim box = QualeNia.My.MyProject.Forms.FrmMsgBox
            ' Choosing review and then cancelling in the message box also keeps the program open,
            ' with both pages still there.
            Assert.True(closing({(ask, AddressOf ask.CmdReview.PerformClick), (box, AddressOf box.CmdCancel.PerformClick)}))
            Assert.Equal(2, main.Nav.Pages.Count)
            ' Exiting without saving leaves Cancel False, so the program closes.
            Assert.False(closing({(ask, AddressOf ask.CmdExit.PerformClick)}))
        End Using
    End Sub

End Class
