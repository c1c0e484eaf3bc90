''' <summary>
''' Checks that the process viewer form lists processes and reports thread counts when a row is
''' selected. Each test builds the form, finds a row by process id in the fourth column, and
''' inspects that row or the form's single group box. Child processes run a 30-second sleep.
''' </summary>
Public Class ProcessViewerFormTests

    Private Shared Function RowOf(ByVal form As ProcessViewerForm, ByVal pid As Integer) As ListViewItem
        ' Single throws unless the form has one ListView and exactly one row whose sub-item 3
        ' equals the id.
        Return form.Controls.OfType(Of ListView)().Single().Items.Cast(Of ListViewItem)().Single(Function(i) i.SubItems(3).Text = pid.ToString())
    End Function

    Private Shared Function StartSleep() As Process
        Return Process.Start(New ProcessStartInfo("sleep", "30") With {.UseShellExecute = False})
    End Function

    <Fact>
    Public Sub StartListsOwnProcess()
        Dim own As Process = Process.GetCurrentProcess()
        Using form As New ProcessViewerForm()
            Dim row As ListViewItem = RowOf(form, own.Id)
            Assert.Equal(own.ProcessName, row.Text)
            ' At least two leading digits are required: "00:00:01" passes, "0:00:01" fails.
            Assert.Matches("^\d{2,}:\d{2}:\d{2}$", row.SubItems(4).Text)
            Assert.Matches("^\d+K$", row.SubItems(5).Text)
        End Using
    End Sub

    <Fact>
    Public Sub SelectingARowShowsItsThreadCount()
        Dim child As Process = StartSleep()
        Try
            Using form As New ProcessViewerForm()
                form.Show()
                RowOf(form, child.Id).Selected = True
                Application.DoEvents()
                Assert.Equal("Threads: " & child.Threads.Count, form.Controls.OfType(Of GroupBox)().Single().Text)
            End Using
        Finally
            child.Kill()
        End Try
    End Sub

    <Fact>
    Public Sub SelectingAnExitedProcessKeepsTheCountAndNoThreads()
        Dim child As Process = StartSleep()
        Using form As New ProcessViewerForm()
            form.Show()
            ' The process is killed after the form is built, so its row remains while the process
            ' is gone.
            child.Kill()
            child.WaitForExit()
            RowOf(form, child.Id).Selected = True
            Application.DoEvents()
            Dim box As GroupBox = form.Controls.OfType(Of GroupBox)().Single()
            Assert.Equal("Threads:", box.Text)
            Assert.Empty(box.Controls.OfType(Of ListView)().Single().Items)
        End Using
    End Sub

End Class
