Imports CyriRia

Public Class TrasmissioneTests

    ''' <summary>The unattended run: board, COM number and a file in the current folder.</summary>
    <Theory>
    <InlineData("STM_100", "100", "prog.s19")>
    <InlineData("STM_200", "200", "prog.s2")>
    <InlineData("STM_400", "stm_400", "prog.s3")>
    <InlineData("STM_700", "700", "prog.hex")>
    <InlineData("2134", "2134", "prog.s19")>
    <InlineData("3334", "3334", "prog.s19")>
    <InlineData("M91", "m91", "prog.s2")>
    <InlineData("R8211", "r8211", "prog.s19")>
    Public Sub RigaDiComandoProgrammaLaScheda(ByVal Scheda As String, ByVal Argomento As String, ByVal NomeFile As String)
        Using b As New Banco(Scheda)
            File.Copy(Dato(NomeFile), Path.Combine(b.Cartella, NomeFile))
            ' Unattended run: the board name or number in either case, then the COM number, then
            ' the file name relative to the working folder; the program must end by itself.
            Using p = Avvia(Argomento & " 1 " & NomeFile, b.Cartella)
                Assert.True(p.WaitForExit(90000))
            End Using
            Assert.Equal(Banco.Atteso(Dato(NomeFile)), b.Memoria())
        End Using
    End Sub

    <Theory>
    <InlineData("XYZ 1 prog.s19")>
    <InlineData("100 0 prog.s19")>
    <InlineData("100 A prog.s19")>
    <InlineData("100 1 manca.s19")>
    Public Sub RigaDiComandoErrataTermina(ByVal Argomenti As String)
        Using b As New Banco("STM_100")
            File.Copy(Dato("prog.s19"), Path.Combine(b.Cartella, "prog.s19"))
            Using p = Avvia(Argomenti, b.Cartella)
                Assert.True(p.WaitForExit(20000))
            End Using
            Assert.Empty(b.Memoria())
        End Using
    End Sub

    <Fact>
    Public Sub FinestraMostraIlProgresso()
        Using b As New Banco("STM_300")
            Dim f = Apri(Scheda:=14, NomeFile:=Dato("lungo.s3"))
            Dim Stati As New HashSet(Of String), Percentuali As New HashSet(Of String), Barra As New HashSet(Of Integer)
            ' Sampled every 50 ms while the transfer runs; the transmit menu must stay disabled
            ' throughout.
            Dim Esito = Trasmetti(f, Sub()
                                         Stati.Add(f.tssLabelStato.Text)
                                         Percentuali.Add(Parte(f, "lblPercentuale").Text)
                                         Barra.Add(Parte(f, "pBar").Value)
                                         Assert.False(f.tsmTxProgramma.Enabled)
                                     End Sub)
            Assert.Equal({"Operazione Completata", "Trasmissione Completata"}, Esito)
            Assert.Contains("Trasmissione File dati Programma in Corso...", Stati)
            ' More than two distinct values rules out a bar that only jumps from start to end.
            Assert.True(Percentuali.Count > 2 AndAlso Barra.Count > 2)
            Assert.Equal("100 %", Parte(f, "lblPercentuale").Text)
            Assert.Equal(Banco.Atteso(Dato("lungo.s3")), b.Memoria())
            f.Close()
        End Using
    End Sub

    <Fact>
    Public Sub ProtezioneLetturaRimozioneELettura()
        Using b As New Banco("STM_200")
            Dim f = Apri(Scheda:=13, NomeFile:=Dato("prog.s2"))
            f.cmbProtezioneSTM.SelectedIndex = 1
            Assert.Equal({"Operazione Completata" & vbNewLine & "Memoria protetta in lettura", "Trasmissione Completata"}, Trasmetti(f))
            f.cmbProtezioneSTM.SelectedIndex = 3
            Assert.Equal({"Lettura Memoria non riuscita !", "Protezione in Lettura [G]"}, Trasmetti(f))
            f.cmbProtezioneSTM.SelectedIndex = 2
            Assert.Equal({"Protezione Rimossa", "Protezione in Lettura"}, Trasmetti(f))
            Assert.Empty(b.Memoria())
            f.cmbProtezioneSTM.SelectedIndex = 3
            Assert.Equal({"Lettura Memoria riuscita !", "Protezione in Lettura"}, Trasmetti(f))
            f.Close()
        End Using
    End Sub

    ''' <summary>
    ''' A board that stops answering after the Write Memory command: the record (S1, S2, Intel
    ''' HEX) is not taken as written.
    ''' </summary>
    <Theory>
    <InlineData("prog.s19")>
    <InlineData("prog.s2")>
    <InlineData("prog.hex")>
    Public Sub SchedaCheNonRispondeNonRiesce(ByVal NomeFile As String)
        Using b As New Banco(Nothing)
            b.AckFinoAllaScrittura()
            ' The first data record and what comes before it.
            File.WriteAllLines(Path.Combine(b.Cartella, NomeFile), File.ReadAllLines(Dato(NomeFile)).Take(2))
            Dim f = Apri(Scheda:=13, NomeFile:=Path.Combine(b.Cartella, NomeFile))
            f.cmbProtezioneSTM.SelectedIndex = 0
            ' A board that goes silent mid-write gives the same result as no board at all in
            ' NessunaSchedaEFileMancante.
            Assert.Equal({"Scheda non connessa", "Errore [A]"}, Trasmetti(f))
            f.Close()
        End Using
    End Sub

    <Fact>
    Public Sub AnnullaFermaLaTrasmissione()
        Using b As New Banco("STM_100")
            Dim f = Apri(Scheda:=12, NomeFile:=Dato("prog.s19"))
            ' Annulla is pressed as soon as it becomes enabled, that is once the transfer has
            ' started.
            Dim Esito = Trasmetti(f, Sub() If f.btnAnnulla.Enabled Then f.btnAnnulla.PerformClick())
            Assert.Equal({"Operazione Annullata dall'utente", "Attenzione"}, Esito)
            Assert.True(f.tsmTxProgramma.Enabled AndAlso f.cmbMicroprocessori.Enabled)
            Assert.False(f.btnAnnulla.Enabled)
            Assert.Empty(b.Memoria())
            f.Close()
        End Using
    End Sub

    <Fact>
    Public Sub NessunaSchedaEFileMancante()
        Using b As New Banco(Nothing)
            ' The file check comes before any use of the port, and the message names the full
            ' path; copying the file in then lets the transfer reach the port, where nothing
            ' answers.
            Dim f = Apri(Scheda:=12, NomeFile:=Path.Combine(b.Cartella, "manca.s19"))
            Assert.Equal({"Il File " & Path.Combine(b.Cartella, "manca.s19") & " NON è presente nella cartella di installazione del Programma.", "ATTENZIONE"}, Trasmetti(f))
            File.Copy(Dato("prog.s19"), Path.Combine(b.Cartella, "manca.s19"))
            Assert.Equal({"Scheda non connessa", "Errore [A]"}, Trasmetti(f))
            f.Close()
        End Using
    End Sub

End Class
