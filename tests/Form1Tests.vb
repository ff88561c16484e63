' Drives the real Form1, as the program joins it to the reader stand-in of stubs/: the form is
' shown, used through its controls, and its messages are pumped until the reader's event arrives.
Public Class Form1Tests
    Implements IDisposable

    ''' <summary>
    ''' Each test instance gets its own card file: the GUID in "N" format has no hyphens, so
    ''' parallel or repeated runs never share one. The tests swipe by writing tracks here and check
    ''' written tracks by reading it back.
    ''' </summary>
    Private ReadOnly card As String = Path.Combine(Path.GetTempPath(), "badge-" & Guid.NewGuid().ToString("N") & ".txt")
    Private ReadOnly form As Form1
    ''' <summary>
    ''' Texts of the message boxes closed by closer_Tick, in the order they were closed; tests
    ''' assert on both the contents and the count.
    ''' </summary>
    Private ReadOnly messages As New List(Of String)
    ''' <summary>
    ''' A Windows Forms timer ticks only while messages are pumped on the UI thread, so it fires
    ''' inside a modal MsgBox loop or during DoEvents.
    ''' </summary>
    Private WithEvents closer As New System.Windows.Forms.Timer With {.Interval = 50}

    Public Sub New()
        ' The variable is process-wide, so it is set to this instance's path before Form1 is
        ' created.
        Environment.SetEnvironmentVariable("NEXUSBADGE_CARD", card)
        form = New Form1()
        form.Show()
        ' Started after Show, so a MsgBox opened by a click in a test is closed by a tick instead
        ' of blocking that test forever.
        closer.Start()
    End Sub

    Public Sub Dispose() Implements IDisposable.Dispose
        ' The timer is disposed before the form, so no tick runs against a disposed form.
        ' File.Delete does not throw if no swipe ever created the file.
        closer.Dispose()
        form.Dispose()
        File.Delete(card)
    End Sub

    ' Closes the message boxes that MsgBox opens, keeping their text (Mono's MessageBoxForm holds it in msgbox_text).
    Private Sub closer_Tick(sender As Object, e As EventArgs) Handles closer.Tick
        ' ToList takes a snapshot because Close removes the form from OpenForms, which would break
        ' a live enumeration.
        For Each box As Form In Application.OpenForms.Cast(Of Form)().ToList()
            ' Forms without this field, such as Form1 itself, yield Nothing and are left open.
            Dim text = box.GetType().GetField("msgbox_text", BindingFlags.NonPublic Or BindingFlags.Instance)
            If text IsNot Nothing Then
                messages.Add(text.GetValue(box))
                box.Close()
            End If
        Next
    End Sub

    Private Sub WaitFor(done As Func(Of Boolean))
        ' The wait polls about every 10 ms for up to 5 seconds. On a timeout the exception carries
        ' the status label, to show where the form stopped.
        Dim limit = DateTime.Now.AddSeconds(5)
        Do Until done()
            If DateTime.Now > limit Then Throw New TimeoutException("Stato: " & form.Label5.Text)
            ' Pumping here lets the reader's events, the timer's ticks and any MsgBox run while
            ' the test waits.
            Application.DoEvents()
            Thread.Sleep(10)
        Loop
    End Sub

    Private Sub Activate(model As String, Optional track As Integer = 2)
        form.cbModel.SelectedItem = model
        form.btAttiva.PerformClick()
        WaitFor(Function() form.Label5.Text = "Attivo")
        ' The track items are Long, and SelectedItem matches with Equals, so a boxed Integer 2
        ' would match nothing.
        form.cbTrack.SelectedItem = CLng(track)
    End Sub

    Private Sub Swipe(ParamArray tracks() As String)
        ' The status is cleared so that a later wait for the same text, such as a second "Lettura
        ' OK", cannot be met by the previous read.
        form.Label5.Text = ""
        ' Tracks are joined by LF with a trailing LF. For example, Swipe("ABC","1","2") writes
        ' "ABC\n1\n2\n", which ReadAllLines returns as three lines.
        File.WriteAllText(card, String.Join(vbLf, tracks) & vbLf)
    End Sub

    <Fact>
    Public Sub StartListsModelsAndPortsWithTheReadersPortChosen()
        Assert.Equal("NB100,NB300", String.Join(",", form.cbModel.Items.Cast(Of String)()))
        Assert.Equal("COM1,COM2,COM3", String.Join(",", form.cbCom.Items.Cast(Of String)()))
        Assert.Equal("COM3", form.cbCom.Text)
    End Sub

    <Fact>
    Public Sub ActivateListsTracksAndEnablesControlsOrRefusesModelAndPort()
        ' The first click has no model selected and the second has the NB300 model with port COM1.
        ' Each MsgBox is modal, so the two texts arrive in click order.
        form.btAttiva.PerformClick()
        form.cbModel.SelectedItem = "NB300"
        form.cbCom.SelectedItem = "COM1"
        form.btAttiva.PerformClick()
        Assert.Equal({"Modello sconosciuto", "Porta seriale non utilizzabile"}, messages)

        form.cbCom.SelectedItem = "COM3"
        Activate("NB300")
        Assert.Equal({1L, 2L, 3L}, form.cbTrack.Items.Cast(Of Long)())
        Assert.Equal("2", form.cbTrack.Text)
        Assert.False(form.btAttiva.Enabled Or form.cbModel.Enabled Or form.cbCom.Enabled Or form.cmdAbort.Enabled)
        Assert.True(form.btDisattiva.Enabled And form.cbTrack.Enabled And form.cmdWrite.Enabled)
    End Sub

    <Fact>
    Public Sub DeactivateStopsTheReaderAndPutsTheControlsBack()
        Activate("NB300")
        form.btDisattiva.PerformClick()
        Assert.True(form.btAttiva.Enabled And form.cbModel.Enabled And form.cbCom.Enabled And form.OpLoCo.Checked)
        Assert.False(form.btDisattiva.Enabled Or form.cbTrack.Enabled Or form.cmdWrite.Enabled Or form.OpLoCo.Enabled Or form.OpHiCo.Enabled)
        Swipe("", "123", "")
        ' There is no status to wait for, so the test sleeps and then pumps once; an empty label
        ' shows that the swipe produced no event.
        Thread.Sleep(300)
        Application.DoEvents()
        Assert.Equal("", form.Label5.Text)
    End Sub

    <Fact>
    Public Sub ChoosingATrackClearsTheTextBoxes()
        Activate("NB100")
        form.Text1.Text = "A" : form.Text2.Text = "1" : form.Text3.Text = "2"
        form.cbTrack.SelectedItem = 5L
        Assert.Equal("", form.Text1.Text & form.Text2.Text & form.Text3.Text)
        Assert.Empty(messages)
    End Sub

    <Fact>
    Public Sub TheModelDecidesTheCoercivity()
        Activate("NB100")
        Assert.True(form.OpLoCo.Enabled)
        Assert.False(form.OpHiCo.Enabled)
        form.btDisattiva.PerformClick()
        Activate("NB300")
        Assert.True(form.OpLoCo.Enabled And form.OpHiCo.Enabled)
        form.OpHiCo.Checked = True
        form.OpLoCo.Checked = True
        Application.DoEvents()
        Assert.Empty(messages)
    End Sub

    <Fact>
    Public Sub ReadingACardFillsTheWorkingTracks()
        Activate("NB100")
        Swipe("ABC", "12345", "678")
        WaitFor(Function() form.Label5.Text = "Lettura OK")
        ' With the default track 2, only Text2 receives data, while track 7 below fills all three
        ' boxes.
        Assert.Equal({"", "12345", ""}, {form.Text1.Text, form.Text2.Text, form.Text3.Text})

        form.cbTrack.SelectedItem = 7L
        Swipe("DEF", "999", "111")
        WaitFor(Function() form.Label5.Text = "Lettura OK")
        Assert.Equal({"DEF", "999", "111"}, {form.Text1.Text, form.Text2.Text, form.Text3.Text})

        Swipe("", "", "")
        WaitFor(Function() form.Label5.Text = "Tessera inserita in modo errato o non codificata")
    End Sub

    <Fact>
    Public Sub WritingPutsTheWorkingTracksOnTheCardOrReportsTheReadersError()
        Activate("NB100", 5)
        Swipe("ABC", "1", "2")
        WaitFor(Function() form.Label5.Text = "Lettura OK")
        form.Text2.Text = "345"
        form.Text3.Text = "678"
        form.cmdWrite.PerformClick()
        ' The click only arms the write; it happens on the next swipe.
        Assert.True(form.cmdAbort.Enabled)
        Swipe("ABC", "1", "2")
        WaitFor(Function() form.Label5.Text = "Scrittura OK")
        Assert.Equal({"Scrittura OK"}, messages)
        ' "ABC" comes from the earlier read in Text1, and the edited boxes supply the other two
        ' tracks.
        Assert.Equal({"ABC", "345", "678"}, File.ReadAllLines(card))

        form.Text2.Text = "3A5"
        form.cmdWrite.PerformClick()
        Swipe("ABC", "345", "678", "again")
        WaitFor(Function() messages.Count = 2)
        Assert.Equal("Traccia 2: solo cifre ammesse", messages(1))
        ' The rejected write leaves the file exactly as the swipe wrote it, including the extra
        ' fourth line.
        Assert.Equal({"ABC", "345", "678", "again"}, File.ReadAllLines(card))
        Assert.True(form.cmdWrite.Enabled)
    End Sub

    <Fact>
    Public Sub AnAbortedWriteLeavesTheNextSwipeToRead()
        Activate("NB100")
        form.Text2.Text = "999"
        form.cmdWrite.PerformClick()
        form.cmdAbort.PerformClick()
        Assert.True(form.cmdWrite.Enabled And Not form.cmdAbort.Enabled)
        Swipe("", "123", "")
        WaitFor(Function() form.Label5.Text = "Lettura OK")
        Assert.Equal("123", form.Text2.Text)
        ' After the abort the swipe is read, not written, so the file keeps the swiped tracks.
        Assert.Equal({"", "123", ""}, File.ReadAllLines(card))
    End Sub

    <Fact>
    Public Sub EachReaderEventShowsItsStatus()
        ' Calls the callback directly with an event code in wparam and a detail in lparam, then
        ' returns the status it shows. Code 4 maps lparam 1 to 3 to positions and 0 to an error.
        Dim shown = Function(wparam As Integer, lparam As Integer)
                        form.CallBackBadge(0, wparam, lparam, 0)
                        Return form.Label5.Text
                    End Function
        Assert.Equal("Tessera inserita in modo errato o non codificata", shown(3, 0))
        Assert.Equal("Lettore vuoto", shown(4, 1))
        Assert.Equal("tessera inserita", shown(4, 2))
        Assert.Equal("tessera a metà corsa", shown(4, 3))
        Assert.Equal("Errore in segnalazione posizione tessera", shown(4, 0))
        Assert.Equal("Errore in lettura tessera", shown(5, 0))
        Assert.Equal("Attivo", shown(8, 0))
        Assert.Equal("Lettore guasto o scollegato", shown(9, 0))
        Assert.Equal("Codice sconosciuto", shown(42, 0))
    End Sub
End Class
