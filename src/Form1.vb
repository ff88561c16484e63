' Form to drive a magnetic card reader/encoder through the NB* library: on load it fills the model
' and port lists and initializes the API, and Attiva opens a session whose handle HReader every
' later call needs. The session posts events to this window as messages numbered MsgCode; WndProc
' hands them to CallBackBadge, which updates the status label, reports errors and fetches read
' data into the three track boxes through DecodeCard. cmdWrite joins the boxes in the same layout
' DecodeCard splits, and the write ends in a later callback or on cmdAbort. Clicking btDisattiva
' closes the session and sets HReader back to 0, which the coercivity handlers check before
' calling the library.
Option Strict Off
Option Explicit On
Partial Friend Class Form1
    Inherits System.Windows.Forms.Form
    'Questo è l'handle del lettore che stiamo usando.
    Dim HReader As Integer
    'Questa è il codice usato per identificare attivita di lettura scrittura sulla porta
    Dim MsgCode As Integer
    Dim isTerminated As Boolean

    Sub New()
        MyBase.New()

        ' The first instance becomes the shared default when DefInstance is creating it (flag set)
        ' or when Form1 is the entry point's type; any exception during that check is ignored and
        ' leaves no default.
        If m_vb6FormDefInstance Is Nothing Then
            If m_InitializingDefInstance Then
                m_vb6FormDefInstance = Me
            Else
                Try
                    'For the start-up form, the first instance created is the default instance.
                    If System.Reflection.Assembly.GetExecutingAssembly.EntryPoint.DeclaringType Is Me.GetType Then
                        m_vb6FormDefInstance = Me
                    End If
                Catch
                End Try
            End If
        End If

        'Required by the Windows Form Designer
        InitializeComponent()


    End Sub
#Region "Upgrade Support "
    Private Shared m_vb6FormDefInstance As Form1
    Private Shared m_InitializingDefInstance As Boolean
    Public Shared Property DefInstance() As Form1
        Get
            ' Creates a new form lazily when none exists or the old one was disposed, raising the
            ' flag so the constructor registers this instance as the default.
            If m_vb6FormDefInstance Is Nothing OrElse m_vb6FormDefInstance.IsDisposed Then
                m_InitializingDefInstance = True
                m_vb6FormDefInstance = New Form1()
                m_InitializingDefInstance = False
            End If
            DefInstance = m_vb6FormDefInstance
        End Get
        Set(ByVal value As Form1)
            m_vb6FormDefInstance = value
        End Set
    End Property
#End Region 
    'Message Map.  Questa procedura permette la gestione dei messaggi Windows.
    Protected Overrides Sub WndProc(ByRef m As System.Windows.Forms.Message)
        ' WParam carries the event code and LParam its detail, matching the two arguments
        ' CallBackBadge switches on; all other messages go to the base form.
        If m.Msg = MsgCode Then
            CallBackBadge(HReader, m.WParam.ToInt32, m.LParam.ToInt32, 0)
        Else
            MyBase.WndProc(m)
        End If

    End Sub

    'Questa routine viene richiesta ogni qualvolta il contenuto di una traccia
    'va decodificato e presentato in modo significativo.
    'Verrà poi inserita nella form di lavoro. Dipende dalle applicazioni.
    '
    Public Sub DecodeCard(ByRef card As String)
        Dim appo As Short
        Dim z As String
        ' The track selector text decides the layout: 1, 2 and 3 are single tracks, while 4
        ' (tracks 1+2), 5 (2+3), 6 (1+3) and 7 (all three) carry tracks separated by vbCr, the
        ' same layout cmdWrite_Click builds.
        z = cbTrack.Text
        If z = "1" Then
            Text1.Text = card
        ElseIf z = "2" Then
            Text2.Text = card
        ElseIf z = "3" Then
            Text3.Text = card
        ElseIf z = "4" Then
            ' For the combined cases the card must contain a vbCr; e.g. "AB" & vbCr & "CD" gives
            ' appo = 3, so Text1 = "AB" and Text2 = "CD".
            appo = InStr(card, vbCr)
            Text1.Text = Mid(card, 1, appo - 1)
            Text2.Text = Mid(card, appo + 1)
        ElseIf z = "5" Then
            appo = InStr(card, vbCr)
            Text2.Text = Mid(card, 1, appo - 1)
            Text3.Text = Mid(card, appo + 1)
        ElseIf z = "6" Then
            appo = InStr(card, vbCr)
            Text1.Text = Mid(card, 1, appo - 1)
            Text3.Text = Mid(card, appo + 1)
        ElseIf z = "7" Then
            appo = InStr(card, vbCr)
            Text1.Text = Mid(card, 1, appo - 1)
            ' card is ByRef, so cutting it here to the text after the first vbCr also changes the
            ' caller's string before the second split.
            card = Mid(card, appo + 1)
            appo = InStr(card, vbCr)
            Text2.Text = Mid(card, 1, appo - 1)
            Text3.Text = Mid(card, appo + 1)
        End If
    End Sub
    '
    'Questa routine viene chiamata quando c'è una richiesta per la gestione degli errori 
    'oppure dalla routine che gestisce i messaggi Windows. 
    '
    Public Sub CallBackBadge(ByVal HReader As Integer, ByVal Wparam As Integer, ByVal Lparam As Integer, ByVal UserData As Integer)
        Dim status As Integer
        Dim ErrBuffer As String
        'Selezione segnalazione evento.
        Select Case Wparam
            Case 3
                Label5.Text = "Tessera inserita in modo errato o non codificata"
            Case 4
                'Qui si rientra quando l'hardware è dotato di dispositivo di trasporto delle schede
                Select Case Lparam
                    Case 1
                        Label5.Text = "Lettore vuoto"
                    Case 2
                        Label5.Text = "tessera inserita"
                    Case 3
                        Label5.Text = "tessera a metà corsa"
                    Case Else
                        Label5.Text = "Errore in segnalazione posizione tessera"
                End Select
            Case 5
                Label5.Text = "Errore in lettura tessera"
            Case 6
                ' Code 6 ends a pending write with an error, so the write button is re-enabled and
                ' abort is disabled before the library's error text is fetched.
                cmdWrite.Enabled = True
                cmdAbort.Enabled = False
                status = 255
                ' A 255-character buffer is passed with its size in status; the result is then cut
                ' to status - 1 characters, e.g. a returned status of 12 keeps 11 characters.
                ErrBuffer = Space(status)
                If NBGetLastError(HReader, ErrBuffer, status) < 0 Then
                    MsgBox("Errore in GetLastError")
                Else
                    ErrBuffer = Mid(ErrBuffer, 1, status - 1)
                    MsgBox(ErrBuffer)
                End If
            Case 7
                'c'è una tessera intrappolata, bisogna andare a recuperarla 
                NBEjectFront(HReader)
                status = 255
                ErrBuffer = Space(status)
                If NBGetLastCardData(HReader, ErrBuffer, status) < 0 Then
                    MsgBox("Errore in GetLastCard")
                Else
                    ErrBuffer = Mid(ErrBuffer, 1, status - 1)
                    DecodeCard(ErrBuffer)
                    Label5.Text = "Lettura OK"

                End If
            Case 8
                Label5.Text = "Attivo"
            Case 9
                Label5.Text = "Lettore guasto o scollegato"
            Case 10
                ' Code 10 ends a successful write: the card is ejected and the buttons go back to
                ' their idle state.
                NBEjectFront(HReader)
                cmdWrite.Enabled = True
                cmdAbort.Enabled = False
                MsgBox("Scrittura OK")
                Label5.Text = "Scrittura OK"
            Case Else
                Label5.Text = "Codice sconosciuto"
        End Select
    End Sub

    Private Sub LoadTracks()
        Dim i As Long
        cbTrack.Items.Clear()
        For i = 0 To 7
            ' Probes track numbers 0 to 7 and lists only the ones the reader supports; track 2 is
            ' preselected when supported, and setting SelectedIndex raises
            ' cbTrack_SelectedIndexChanged, which sends that track to the reader.
            If NBIsTrackSupported(HReader, CInt(i)) Then
                cbTrack.Items.Add(i)
                If i = 2 Then
                    cbTrack.SelectedIndex = cbTrack.Items.Count - 1
                End If
            End If
        Next i
    End Sub

    Private Sub Attiva(ByVal model As String, ByVal com As String)
        'Start session
        'inizializza la sessione di lavoro tra il nostro programma e la libreria di gestione lettori di tessere.
        HReader = NBStart(model, com, Me.Handle.ToInt32, MsgCode)
        ' Any handle of 0 or less is a failure: -2 and -3 get specific messages and the controls
        ' stay unchanged, so the user can pick another model or port.
        If HReader <= 0 Then
            Select Case HReader
                Case -2
                    MsgBox("Porta seriale non utilizzabile")
                Case -3
                    MsgBox("Modello sconosciuto")
                Case Else
                    MsgBox("Impossibile inizializzare il lettore")
            End Select
            Exit Sub
        End If

        ' Runs only after a valid handle exists, because LoadTracks and the selection change it
        ' triggers both call the library with HReader.
        LoadTracks()
        'Disabilita e abilita alcuni controlli
        btAttiva.Enabled = False
        btDisattiva.Enabled = True
        cbModel.Enabled = False
        cbCom.Enabled = False
        cbTrack.Enabled = True
        cmdWrite.Enabled = True
        'Aggiorna stato "hi co" e "lo co"
        OpLoCo.Enabled = NBIsCoercitivitySupported(HReader, 0)
        OpHiCo.Enabled = NBIsCoercitivitySupported(HReader, 1)
    End Sub

    Private Sub btAttiva_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles btAttiva.Click
        Attiva(cbModel.Text, cbCom.Text)
    End Sub


    Private Sub btDisattiva_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles btDisattiva.Click
        NBStop(HReader)
        ' HReader is cleared before OpLoCo is checked, so the CheckedChanged handler sees no
        ' session and exits without calling the library.
        HReader = 0
        OpLoCo.Checked = True
        'Abilita e disabilita alcuni controlli
        btAttiva.Enabled = True
        btDisattiva.Enabled = False
        cbModel.Enabled = True
        cbCom.Enabled = True
        OpLoCo.Enabled = False
        OpHiCo.Enabled = False
        cbTrack.Enabled = False
        cmdWrite.Enabled = False
        cmdAbort.Enabled = False
    End Sub

    Private Sub LoadModelli()
        Dim slen As Integer
        Dim x As String
        Dim y As Integer
        cbModel.Items.Clear()
        x = ""
        ' The first call uses an empty buffer and is expected to return -3 with slen set to the
        ' needed length; the second call fills a buffer of that size and must return 0.
        If NBModelsSupported(x, slen) <> -3 Then
            MsgBox("Errore leggendo elenco modelli supportati")
        Else
            x = Space(slen)
            If NBModelsSupported(x, slen) <> 0 Then
                MsgBox("Errore leggendo elenco modelli supportati")
                Exit Sub
            End If
            ' The last character of the reported length is dropped, then the comma list is split;
            ' e.g. "A,B" adds "A", leaves x = "B", and the final "B" is added after the loop.
            x = Mid(x, 1, slen - 1)
            y = InStr(x, ",")
            Do While y > 0
                cbModel.Items.Add(Mid(x, 1, y - 1))
                x = Mid(x, y + 1)
                y = InStr(x, ",")
            Loop
            cbModel.Items.Add(x)
        End If


    End Sub

    Private Sub LoadPorts()
        Dim slen As Integer
        Dim x As String
        Dim y As Integer
        cbCom.Items.Clear()
        x = ""
        ' Same two-call sizing pattern as LoadModelli, but any unexpected result stops here before
        ' the list is parsed.
        If NBPortsAvailable(x, slen) <> -3 Then
            MsgBox("Errore leggendo elenco porte")
            Exit Sub
        End If
        x = Space(slen)
        If NBPortsAvailable(x, slen) <> 0 Then
            MsgBox("Errore leggendo elenco porte")
            Exit Sub
        End If
        x = Mid(x, 1, slen - 1)
        y = InStr(x, ",")
        Do While y > 0
            cbCom.Items.Add(Mid(x, 1, y - 1))
            x = Mid(x, y + 1)
            y = InStr(x, ",")
        Loop
        cbCom.Items.Add(x)

        'Apriamo la prima porta USB compatibile che rileviamo.
        slen = 10
        Dim portname As String
        portname = Space(slen)
        ' A failure is only reported; parsing continues with whatever the buffer holds, and the
        ' port is selected only if it matches a listed item exactly.
        If NBUSBCOMPort(portname, slen) <> 0 Then
            MsgBox("Errore leggendo nome porta usb")
        End If
        portname = Mid(portname, 1, slen - 1)
        ' slen is reused as the list index; the loop stops at the first match.
        For slen = 0 To cbCom.Items.Count - 1
            If cbCom.Items.Item(slen) = portname Then
                cbCom.SelectedIndex = slen
                Exit For
            End If
        Next

    End Sub

    Private Sub cbTrack_SelectedIndexChanged(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles cbTrack.SelectedIndexChanged
        Dim track As Integer
        track = CInt(cbTrack.Text)
        ' A nonzero result from NBSetTrack counts as an error; the track boxes are cleared either
        ' way because their layout depends on the track selection.
        If NBSetTrack(HReader, track) Then
            MsgBox("errore in selezione traccia di lavoro")
        End If
        Text1.Text = ""
        Text2.Text = ""
        Text3.Text = ""
    End Sub

    Private Sub cmdAbort_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles cmdAbort.Click
        ' Cancels the pending write and restores the idle button state without waiting for a
        ' callback.
        NBStopWriteOperation(HReader)
        cmdWrite.Enabled = True
        cmdAbort.Enabled = False
    End Sub

    Private Sub cmdWrite_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles cmdWrite.Click
        Dim x As String
        Dim z As String
        x = ""
        z = cbTrack.Text
        ' A track text outside 1 to 7 leaves x empty, and the empty string is still passed to
        ' NBWriteCard.
        If z = "1" Then
            x = Text1.Text
        ElseIf z = "2" Then
            x = Text2.Text
        ElseIf z = "3" Then
            x = Text3.Text
        ElseIf z = "4" Then
            x = Text1.Text & vbCr & Text2.Text
        ElseIf z = "5" Then
            x = Text2.Text & vbCr & Text3.Text
        ElseIf z = "6" Then
            x = Text1.Text & vbCr & Text3.Text
        ElseIf z = "7" Then
            x = Text1.Text & vbCr & Text2.Text & vbCr & Text3.Text
        End If
        ' A nonzero result is an error; on success the write stays pending until callback code 6
        ' or 10 or an abort re-enables cmdWrite.
        If NBWriteCard(HReader, x) Then
            MsgBox("Errore in comando scrittura")
        Else
            cmdWrite.Enabled = False
            cmdAbort.Enabled = True
        End If
    End Sub

    Private Sub Form1_Load(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles MyBase.Load
        HReader = 0
        ' Must be set before Attiva passes it to NBStart and before WndProc can match any event.
        MsgCode = &H800C&
        ' The model and port lists are filled before NBInitialize is called; a negative result
        ' from NBInitialize is only reported.
        LoadModelli()
        LoadPorts()
        If NBInitialize() < 0 Then MsgBox("Errore in inizializzazione API")
    End Sub
    Private Sub Form_Terminate()
        NBUninitialize()
    End Sub

    Private Sub OpHiCo_CheckedChanged(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles OpHiCo.CheckedChanged
        ' CheckedChanged fires on both check and uncheck and also when btDisattiva resets the
        ' options, so it acts only with an open session and only on the option becoming checked.
        If HReader <= 0 Then Exit Sub
        If eventSender.Checked Then
            If OpHiCo.Checked Then
                If NBSetCoercitivity(HReader, 1) Then
                    MsgBox("errore in selezione coercitività high")
                End If
            End If
        End If
    End Sub

    Private Sub OpLoCo_CheckedChanged(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles OpLoCo.CheckedChanged
        ' Same guard as OpHiCo_CheckedChanged; the value 0 selects low coercivity.
        If HReader <= 0 Then Exit Sub
        If eventSender.Checked Then
            If OpLoCo.Checked Then
                If NBSetCoercitivity(HReader, 0) Then
                    MsgBox("errore in selezione coercitività low")
                End If
            End If
        End If
    End Sub

End Class
