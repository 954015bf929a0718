''' <summary>
''' Drives the dashboard form of a started program, reached by logging in through OpenDashboard.
''' Tests read its user, credit, event and effect labels, and change controls on the UI thread
''' through Ui. They then reload the stored settings to see what was saved. Assertions after a
''' change wait 1.5 seconds first, because saves are delayed. The other cases cover events fetched
''' after a refused user id, events skipped when an effect count is missing, and a pending value
''' that is still saved when the exit button is clicked.
''' </summary>
Public Class DashboardTests

    Private Shared Function EventNames(dashboard As Form2) As String()
        ' Item Name is read late-bound, so every combo item must expose a Name member.
        Return dashboard.cmbEvents.Items.Cast(Of Object)().Select(Function(item) CStr(item.Name)).ToArray()
    End Function

    <Fact>
    Public Sub Dashboard_shows_user_credit_and_events_and_saves_the_chosen_event()
        App.ResetSettings()
        Using program = App.Start()
            Dim dashboard = program.OpenDashboard()
            Assert.Equal("demo", dashboard.lblUsername.Text)
            Assert.Equal("Credit: 120", dashboard.lblCredit.Text)
            Assert.Equal({"Wedding", "Birthday"}, EventNames(dashboard))
            Assert.Equal("No of Effect: 3", dashboard.lblEffects.Text)
            ' Picking the second event, Birthday, updates the effect count at once. Its id, 102,
            ' is only saved after the delay.
            program.Ui(Sub() dashboard.cmbEvents.SelectedIndex = 1)
            Assert.Equal("No of Effect: 1", dashboard.lblEffects.Text)
            Thread.Sleep(1500)
            App.Settings.Reload()
            Assert.Equal(102, App.Settings.EventID)
        End Using
    End Sub

    <Fact>
    Public Sub Dashboard_asks_for_events_by_username_when_the_user_id_is_refused()
        App.ResetSettings()
        Using program = App.Start()
            Dim first = program.OpenDashboard()
            ' The user id is changed in memory before a fresh dashboard loads, so the new form
            ' asks with an id the server refuses.
            App.Settings.UserID = 999
            program.Ui(Sub()
                           first.Hide()
                           Call New Form2().Show()
                       End Sub)
            Dim dashboard = App.Find(Of Form2)()
            ' Events arrive asynchronously, so the test polls until both have been added.
            App.WaitFor(Function() dashboard.cmbEvents.Items.Count = 2, "the events")
            Assert.Equal({"Wedding", "Birthday"}, EventNames(dashboard))
        End Using
    End Sub

    <Fact>
    Public Sub Dashboard_skips_an_event_sent_without_its_effect_count()
        App.ResetSettings()
        Using program = App.Start()
            Dim dashboard = program.OpenDashboard("alice", "wonderland")
            ' The user alice gets two events from the server, but one has no effect count and must
            ' be left out.
            Assert.Equal({"Gala"}, EventNames(dashboard))
            Assert.Equal("No of Effect: 2", dashboard.lblEffects.Text)
        End Using
    End Sub

    <Fact>
    Public Sub Exit_button_of_the_dashboard_ends_the_program_and_saves_pending_settings()
        App.ResetSettings()
        Using program = App.Start()
            Dim dashboard = program.OpenDashboard()
            program.Ui(Sub()
                           ' The width is typed and Exit is clicked in the same UI call, before
                           ' the save delay ends. Only a save made at exit can store 250.
                           dashboard.txt_thumbWidth.Text = "250"
                           dashboard.btnExit.PerformClick()
                       End Sub)
            Assert.True(program.HasExited())
        End Using
        App.Settings.Reload()
        Assert.Equal("250", App.Settings.txt_thumbWidth)
    End Sub
End Class
