Imports CyriRia

''' <summary>The boards 2134 ... 36109, M91 and R8211 against the stand-in board.</summary>
Public Class FamiglieTests

    ''' <summary>
    ''' With no board answering, the message is the same for both board indexes; only the box title
    ''' differs.
    ''' </summary>
    <Theory>
    <InlineData(0, "Scheda non connessa", "Errore")>
    <InlineData(11, "Scheda non connessa", "Errore di Trasmissione")>
    Public Sub NessunaSincronizzazione(ByVal Scheda As Integer, ByVal Messaggio As String, ByVal Titolo As String)
        Using b As New Banco(Nothing)
            Dim f = Apri(Scheda:=Scheda, NomeFile:=Dato("prog.s19"))
            Assert.Equal({Messaggio, Titolo}, Trasmetti(f))
            f.Close()
        End Using
    End Sub

    ''' <summary>A boot module of 128 bytes: its length goes out as the bytes 0x00 0x80.</summary>
    <Fact>
    Public Sub BootDi128Byte()
        Using b As New Banco("2134")
            Dim f = Apri(Scheda:=0, NomeFile:=Dato("prog.s19"))
            Directory.CreateDirectory(Path.Combine(b.Cartella, "Boot"))
            File.WriteAllLines(Path.Combine(b.Cartella, "Boot", "2134.s19"), Enumerable.Range(0, 8).Select(Function(i) "S113" & (&HF780 + 16 * i).ToString("X4") & StrDup(32, "A") & "00"))
            ' Set after Apri, which points WorkDirectory at the runner's folder, so that the Boot
            ' folder written above is the one read.
            Variabili_Costanti.WorkDirectory = b.Cartella
            Assert.Equal({"Operazione Completata", "Trasmissione Completata"}, Trasmetti(f))
            Assert.Equal(Banco.Atteso(Dato("prog.s19")), b.Memoria())
            f.Close()
        End Using
    End Sub

    <Fact>
    Public Sub RecordRifiutatoDaM91()
        Using b As New Banco("M91")
            Dim Righe = File.ReadAllLines(Dato("prog.s2"))
            Righe(2) = Righe(2).Substring(0, Righe(2).Length - 2) & "00"
            File.WriteAllLines(Path.Combine(b.Cartella, "errato.s2"), Righe)
            Dim f = Apri(Scheda:=10, NomeFile:=Path.Combine(b.Cartella, "errato.s2"))
            Assert.Equal({"Record S2 non accettato", "Errore Trasmissione S2"}, Trasmetti(f))
            ' The flash file keeps a single line, one run of addresses stored before the refusal.
            Assert.Single(b.Memoria())
            f.Close()
        End Using
    End Sub

End Class
