' Prepares the transfer window at startup and, when launched with arguments, runs a transfer with
' no user input. The load handler checks the working folder and restores language, theme,
' microcontroller, COM port, icon set and protection from the saved settings. When at least three
' user arguments are present, it fills those controls from them and calls InizioTrasmissione.
' EseguiAggiornaBoot runs a boot update over the serial port as a fixed sequence of steps and
' never lets an exception escape. Each outcome ends with Termina plus Messaggio, Titolo, FlgOK and
' FlgClose set in shared fields. Cancelling only raises FlgAnnulla, which the update checks
' between steps, and closing the form waits for ThreadTx.
Partial Class frmTrasmetti
    Inherits ComponentFactory.Krypton.Toolkit.KryptonForm

    Private WithEvents lblMicroprocessore As System.Windows.Forms.Label
    Private WithEvents lblProtezioneSTM As System.Windows.Forms.Label


    Private Sub frmTrasmetti_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Load

        WorkDirectory = System.Windows.Forms.Application.StartupPath
        ' End stops the whole application at once, so no later step of this handler runs when the
        ' folder is missing.
        If Not System.IO.Directory.Exists(WorkDirectory) Then
            MessageBox.Show("The Directory '" & WorkDirectory & "' doesn't exists!", "Directory Not Found!", MessageBoxButtons.OK, MessageBoxIcon.Error)
            End
        End If

        ' FlgOnLoad stays False while the controls below are being filled and becomes True only
        ' once settings and file name are restored.
        FlgOnLoad = False
        Me.Icon = SceltaIconaForm()

        ' Only Italian (0) and English (1) are offered, so any larger stored value is reset to
        ' English and saved, keeping exactly one language item checked.
        If My.Settings.LinguaPC > 1 Then
            My.Settings.LinguaPC = 1
            My.Settings.Save()
        End If
        tsmItaliano.Checked = (My.Settings.LinguaPC = 0)
        tsmInglese.Checked = (My.Settings.LinguaPC = 1)

        tsmPolacco.Enabled = False
        tsmPolacco.Visible = False

        tsmTedesco.Enabled = False
        tsmTedesco.Visible = False

        ' Each theme index picks a palette and passes one True flag in the matching position,
        ' counting from zero. Tema 3 sets the fourth flag and passes 3. Index 1 and any unknown
        ' value fall to Silver with index 1.
        Select Case My.Settings.Tema
            Case 0
                DLC_Manager.GlobalPaletteMode = ComponentFactory.Krypton.Toolkit.PaletteModeManager.Office2010Blue
                UpdateCollapsedSizing(True, False, False, False, False, False, False, False, 0)
            Case 2
                DLC_Manager.GlobalPaletteMode = ComponentFactory.Krypton.Toolkit.PaletteModeManager.Office2010Black
                UpdateCollapsedSizing(False, False, True, False, False, False, False, False, 2)
            Case 3
                DLC_Manager.GlobalPaletteMode = ComponentFactory.Krypton.Toolkit.PaletteModeManager.SparkleOrange
                UpdateCollapsedSizing(False, False, False, True, False, False, False, False, 3)
            Case 4
                DLC_Manager.GlobalPaletteMode = ComponentFactory.Krypton.Toolkit.PaletteModeManager.SparklePurple
                UpdateCollapsedSizing(False, False, False, False, True, False, False, False, 4)
            Case 5
                DLC_Manager.GlobalPaletteMode = ComponentFactory.Krypton.Toolkit.PaletteModeManager.SparkleBlue
                UpdateCollapsedSizing(False, False, False, False, False, True, False, False, 5)
            Case 6
                DLC_Manager.GlobalPaletteMode = ComponentFactory.Krypton.Toolkit.PaletteModeManager.ProfessionalSystem
                UpdateCollapsedSizing(False, False, False, False, False, False, True, False, 6)
            Case 7
                DLC_Manager.GlobalPaletteMode = ComponentFactory.Krypton.Toolkit.PaletteModeManager.ProfessionalOffice2003
                UpdateCollapsedSizing(False, False, False, False, False, False, False, True, 7)
            Case Else
                DLC_Manager.GlobalPaletteMode = ComponentFactory.Krypton.Toolkit.PaletteModeManager.Office2010Silver
                UpdateCollapsedSizing(False, True, False, False, False, False, False, False, 1)
        End Select

        ' Board Fissa: ogni micro è una scheda! L'utente è ignaro
        cmbMicroprocessori.Items.Clear()
        ' The saved Microprocessore value is a position in this list, so the order of the Add
        ' calls fixes its meaning. Version 0 offers seventeen entries, and any other version
        ' offers only STM_100 at index 0.
        If VERSIONE_PROGRAMMA = 0 Then
            cmbMicroprocessori.Items.Add("2134")
            cmbMicroprocessori.Items.Add("2145B")
            cmbMicroprocessori.Items.Add("2148A")
            cmbMicroprocessori.Items.Add("3334")
            cmbMicroprocessori.Items.Add("3337")
            cmbMicroprocessori.Items.Add("3644")
            cmbMicroprocessori.Items.Add("3048")
            cmbMicroprocessori.Items.Add("3672")
            cmbMicroprocessori.Items.Add("3687")
            cmbMicroprocessori.Items.Add("36109")
            cmbMicroprocessori.Items.Add("M91")
            cmbMicroprocessori.Items.Add("R8211")
            cmbMicroprocessori.Items.Add("STM_100")
            cmbMicroprocessori.Items.Add("STM_200")
            cmbMicroprocessori.Items.Add("STM_300")
            cmbMicroprocessori.Items.Add("STM_400")
            cmbMicroprocessori.Items.Add("STM_700")
        Else
            cmbMicroprocessori.Items.Add("STM_100")
        End If
        cmbMicroprocessori.SelectedIndex = My.Settings.Microprocessore

        ViewRit()

        AggiornaLingua(True)

        ' The list is built after AggiornaLingua so its texts follow the language just applied.
        cmbProtezioneSTM.Items.Clear()
        cmbProtezioneSTM.Items.AddRange(VociProtezione())

        lblNo.Text = "2 = " & ResourcesLang(1124)

        ' Reload rereads the stored settings, dropping any in-memory change not saved since,
        ' before the port, icon and delay indexes are restored.
        My.Settings.Reload()
        tscPortaComPc.SelectedIndex = My.Settings.PortaComPC
        tscIcone.SelectedIndex = My.Settings.Icone
        tscRitardoM91.SelectedIndex = My.Settings.RitardoM91

        ' Protezione STM sempre attiva
        If VERSIONE_PROGRAMMA = 0 AndAlso Not USO_INTERNO Then
            cmbProtezioneSTM.SelectedIndex = 0
        Else
            cmbProtezioneSTM.SelectedIndex = My.Settings.ProtezioneSTM
        End If

        My.Forms.frmSplashScreen.Close()

        AggiornaStatusStripMain()

        FlgTx = 0

        NomeFileProg = My.Settings.DirectoryApri
        lblNomeFile.Text = NomeFileProg

        FlgOnLoad = True

        ' GetCommandLineArgs puts the executable at index 0, so the arguments are micro, port and
        ' file in 1 to 3, plus an optional protection letter in 4. A count of 4 means three user
        ' arguments.
        Dim args As String() = System.Environment.GetCommandLineArgs()
        If args.Count >= 4 Then

            AbiPulsantiTrasmissione(False)

            If VERSIONE_PROGRAMMA = 0 Then
                ' Short numbers become STM names, so "300" selects STM_300. Anything else is
                ' upper-cased and matched against the list, so "m91" selects M91.
                Select Case args(1).ToUpper
                    Case "100" : cmbMicroprocessori.Text = "STM_100"
                    Case "200" : cmbMicroprocessori.Text = "STM_200"
                    Case "300" : cmbMicroprocessori.Text = "STM_300"
                    Case "400" : cmbMicroprocessori.Text = "STM_400"
                    Case "700" : cmbMicroprocessori.Text = "STM_700"
                    Case Else : cmbMicroprocessori.Text = args(1).ToUpper
                End Select
            Else
                cmbMicroprocessori.Text = "STM_100"
            End If

            ' A name matching no entry leaves SelectedIndex below zero, and the application shows
            ' the error and ends.
            If cmbMicroprocessori.SelectedIndex < 0 OrElse _
               (args(1) = String.Empty) Then
                Titolo = ResourcesLang(RS.ERRORE)
                Messaggio = ResourcesLang(1119) & vbNewLine & args(1).ToUpper
                Stile = 2
                frmMessage.ShowDialog()
                End
            End If

            ' ViewRit is run again because the micro may have changed from the saved one.
            ViewRit()

            ' OrElse stops at the first true test, so CInt only runs on text IsNumeric accepted;
            ' zero, negative numbers and numbers past the port list are rejected.
            If Not IsNumeric(args(2)) OrElse _
               args(2) = String.Empty OrElse _
               CInt(args(2)) <= 0 OrElse CInt(args(2)) > tscPortaComPc.Items.Count Then
                Titolo = ResourcesLang(RS.ERRORE)
                Messaggio = ResourcesLang(1120) & vbNewLine & args(2)
                Stile = 2
                frmMessage.ShowDialog()
                End
            End If
            ' The port argument counts from 1 while the list counts from 0, so "3" selects the
            ' third port at index 2.
            tscPortaComPc.SelectedIndex = CInt(args(2)) - 1

            FlgAutoLoad = True
            ' The file argument is taken relative to the current directory: with directory D and
            ' argument f.s19 the name becomes D\f.s19.
            NomeFileProg = CurDir() & "\" & args(3)
            lblNomeFile.Text = NomeFileProg
            If IO.File.Exists(NomeFileProg) = False OrElse _
               args(3) = String.Empty Then
                Messaggio = ResourcesLang(109) & NomeFileProg & " " & ResourcesLang(110)
                Titolo = ResourcesLang(111)
                Messaggio &= vbNewLine & args(3)
                Stile = 2
                frmMessage.ShowDialog()
                End
            End If

            ' Protection indexes follow VociProtezione. In version 0, p or 1 gives 1, u or 0 gives
            ' 2, r or 3 gives 3. In versions other than 0 and 2 they give 0, 1 and 2. Version 2
            ' has only p at index 0. A missing or unknown fifth argument leaves index 0.
            cmbProtezioneSTM.SelectedIndex = 0
            ' Protezione STM sempre attiva
            If VERSIONE_PROGRAMMA = 0 AndAlso Not USO_INTERNO Then GoTo Continua
            If args.Count < 5 Then GoTo Continua
            If VERSIONE_PROGRAMMA = 2 Then
                cmbProtezioneSTM.SelectedIndex = 0
            Else
                If args(4) <> String.Empty AndAlso (args(4).ToLower = "p" OrElse args(4).ToLower = "1") Then
                    cmbProtezioneSTM.SelectedIndex = If(VERSIONE_PROGRAMMA = 0, 1, 0)
                    GoTo Continua
                End If
                If args(4) <> String.Empty AndAlso (args(4).ToLower = "u" OrElse args(4).ToLower = "0") Then
                    cmbProtezioneSTM.SelectedIndex = If(VERSIONE_PROGRAMMA = 0, 2, 1)
                    GoTo Continua
                End If
                If args(4) <> String.Empty AndAlso (args(4).ToLower = "r" OrElse args(4).ToLower = "3") Then
                    cmbProtezioneSTM.SelectedIndex = If(VERSIONE_PROGRAMMA = 0, 3, 2)
                    GoTo Continua
                End If
                cmbProtezioneSTM.SelectedIndex = 0
            End If
Continua:

            ' Transmission buttons were disabled earlier, so the transfer starts with no user
            ' input.
            InizioTrasmissione()

        Else

            ' Without enough arguments the form stays interactive, and FlgAutoLoad records that.
            FlgAutoLoad = False

        End If

    End Sub
    ''' <summary>
    ''' The entries of the protection list in the current language, in the order that fixes their
    ''' indexes.
    ''' </summary>
    Private Function VociProtezione() As String()
        ' Version 0 gives four entries: the 1121 text, then p, u and r. Version 2 gives only p.
        ' Any other version gives p, u and r. The load handler's index choices and the saved
        ' ProtezioneSTM value depend on this order.
        Dim Voci As New List(Of String)
        If VERSIONE_PROGRAMMA = 0 Then
            Voci.Add(ResourcesLang(1121))
        End If
        Voci.Add("p = " & ResourcesLang(1122))
        If VERSIONE_PROGRAMMA <> 2 Then
            Voci.Add("u = " & ResourcesLang(1123))
            Voci.Add("r = " & ResourcesLang(1127))
        End If
        Return Voci.ToArray()
    End Function

    Private Sub frmTrasmetti_FormClosing(ByVal sender As Object, ByVal e As System.Windows.Forms.FormClosingEventArgs) Handles Me.FormClosing
        ' Join blocks the closing thread until the transmission thread ends. It returns at once if
        ' that thread has already finished, and no wait happens when ThreadTx was never created.
        If Not ThreadTx Is Nothing Then ThreadTx.Join()
    End Sub

    Private Sub btnAnnulla_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnAnnulla.Click
        ' Only the flag is set; the running update notices it at its next check and turns it into
        ' an ApplicationException.
        FlgAnnulla = True
    End Sub
    ''' <summary>
    ''' Clears the byte counters and points NomeFileBoot at the chosen program file, returning
    ''' FileEsiste's answer for that name.
    ''' </summary>
    Public Function AggiornaBoot() As Boolean

        ValByteTX = 0
        ValByteTotali = 0

        NomeFileBoot = NomeFileProg

        Return FileEsiste(NomeFileBoot)

    End Function
    Public Sub EseguiAggiornaBoot()

        ' The order matters: open at 9600, prepare the boot file, synchronise, set pages, load the
        ' boot, then raise the speed for the micro and send the hex file.
        Try

            ' Impostazione e apertura della COM Seriale
            SettingPort(9600)

            ' Pre Programmazione del Flash
            BootFile(Micro)

            ' Sincronizzazione della Link sulla linea Seriale 
            If Sincronizzazione() = False Then
                ' Every failing step follows this pattern: close the link with Termina, set an
                ' error message, clear FlgOK, raise FlgClose and return without throwing.
                Termina()
                Messaggio = ResourcesLang(308)
                Titolo = ResourcesLang(RS.ERRORE)
                FlgOK = False
                FlgClose = True
                Return
            End If

            ' Controllo pressione "Annulla"
            If FlgAnnulla Then Throw New System.ApplicationException(ResourcesLang(RS.ANNULLATO))

            ' Settaggio Paginestart e Paginestop del dispositivo
            If Pausa_AA() = False Then
                Termina()
                Messaggio = ResourcesLang(310)
                Titolo = ResourcesLang(RS.ERRORE)
                FlgOK = False
                FlgClose = True
                Return
            End If

            ' Controllo pressione "Annulla"
            If FlgAnnulla Then Throw New System.ApplicationException(ResourcesLang(RS.ANNULLATO))

            ' Caricamento e Setting Link Parameter e ByteTotali.
            If Load_Boot() = False Then
                Termina()
                Messaggio = ResourcesLang(317)
                Titolo = ResourcesLang(RS.ERRORE)
                FlgOK = False
                FlgClose = True
                Return
            End If

            ' Controllo pressione "Annulla"
            If FlgAnnulla Then Throw New System.ApplicationException(ResourcesLang(RS.ANNULLATO))

            ' Stato Attivita
            LabelStato = ResourcesLang(311)

            ' Sosta - Aspetta fine settaggio paraemtri di rete
            System.Threading.Thread.Sleep(500)

            ' Settaggio Velocita porta Com
            Select Case Micro
                ' The speed is raised only after Load_Boot, when the line is already synchronised.
                ' For example, 3644 runs at 38400, while STM and other unlisted micros stay at
                ' 9600.
                Case "3672", "3687", "2145B", "2148A", "36109" : ComRS232.BaudRate = "19200"
                Case "3048", "3337", "3644" : ComRS232.BaudRate = "38400"
                Case Else : ComRS232.BaudRate = "9600"
            End Select
            ' DatiCOM holds a readable summary such as "COM3 : 19200 , None , 8 , One", built from
            ' the port's current values.
            DatiCOM = ComRS232.PortName & " : " & ComRS232.BaudRate.ToString & " , " & ComRS232.Parity.ToString & " , " & _
                       ComRS232.DataBits.ToString & " , " & ComRS232.StopBits.ToString

            ' Settaggio Formato caricamento
            Select Case Micro
                ' These six micros read the file with LoadFileS20, and every other micro, the STM
                ' ones included, with LoadFileS19.
                Case "2134", "3672", "3687", "2145B", "2148A", "36109"

                    ' Caricamento BootFile Esterno (File Esadecimale)
                    If LoadFileS20(NomeFileBoot) = False Then
                        Termina()
                        Messaggio = ResourcesLang(313)
                        Titolo = ResourcesLang(RS.ERRORE)
                        FlgOK = False
                        FlgClose = True
                        Return
                    End If
                Case Else

                    ' Caricamento BootFile Esterno (File Esadecimale)
                    If LoadFileS19(NomeFileBoot) = False Then
                        Termina()
                        Messaggio = ResourcesLang(313)
                        Titolo = ResourcesLang(RS.ERRORE)
                        FlgOK = False
                        FlgClose = True
                        Return
                    End If
            End Select

            ' Controllo pressione "Annulla"
            If FlgAnnulla Then Throw New System.ApplicationException(ResourcesLang(RS.ANNULLATO))

            LabelStato = ResourcesLang(312)

            ' On success the link is closed too, and FlgOK True with FlgClose True signals
            ' completion.
            Termina()
            Messaggio = ResourcesLang(325)
            Titolo = ResourcesLang(305)
            FlgOK = True
            FlgClose = True

        Catch ex As System.ApplicationException
            ' ApplicationException serves as the cancel signal and is reported as a warning. The
            ' same happens to one raised inside any called step.
            Termina()
            Messaggio = ResourcesLang(RS.ANNULLATO)
            Titolo = ResourcesLang(RS.WARNING)
            FlgOK = False
            FlgClose = True
        Catch ex As System.Exception
            ' Any other failure, such as a port that cannot open, reports its own message as an
            ' error, and the shared flags are set as for the other failures.
            Termina()
            Messaggio = ex.Message
            Titolo = ResourcesLang(RS.ERRORE)
            FlgOK = False
            FlgClose = True
        End Try

    End Sub

End Class
