Imports brinoFen

''' <summary>
''' The online fax: a mail to the fax gateway built from the onlinefax_* settings in s_variablen
''' (sent to a small SMTP listener of the test: App.config points the port at it).
''' </summary>
Public Class OnlineFaxTests

    Private Shared ReadOnly Nr As Long = 906490000L + (Process.GetCurrentProcess().Id Mod 10000)

    ''' <summary>Sets the settings, runs the job, and puts the previous values back.</summary>
    Private Shared Function MitEinstellungen(Of T)(werte As Dictionary(Of String, String), job As Func(Of T)) As T
        Dim alt As New Dictionary(Of String, Data.DataTable)
        For Each w In werte
            alt(w.Key) = Tabelle("SELECT Nummer, Wert FROM s_variablen WHERE Name=@p0;", w.Key)
            Sql("UPDATE s_variablen SET Wert=@p1 WHERE Name=@p0;", w.Key, w.Value)
            If alt(w.Key).Rows.Count = 0 Then Sql("INSERT INTO s_variablen (Name, Wert) VALUES (@p0, @p1);", w.Key, w.Value)
        Next
        Try
            Return job()
        Finally
            For Each a In alt
                If a.Value.Rows.Count = 0 Then Sql("DELETE FROM s_variablen WHERE Name=@p0;", a.Key)
                For Each r As Data.DataRow In a.Value.Rows
                    Sql("UPDATE s_variablen SET Wert=@p1 WHERE Nummer=@p0;", r("Nummer"), r("Wert"))
                Next
            Next
        End Try
    End Function

    Private Shared Function Einstellungen(aktiv As String) As Dictionary(Of String, String)
        Return New Dictionary(Of String, String) From {
            {"onlinefax_aktiv_jn", aktiv}, {"onlinefax_faxkopf_jn", "true"}, {"onlinefax_gatewayadresse", "@fax.test064.example"},
            {"onlinefax_bcc_adresse", "kopie@test064.example"}, {"onlinefax_absenderadresse", "fax@test064.example"},
            {"onlinefax_smtp_server", "127.0.0.1"}, {"onlinefax_smtp_user", "fax"}, {"onlinefax_smtp_pwd", ""}, {"onlinefax_betreff", ""}}
    End Function

    ''' <summary>Takes the mails sent while the job runs: the envelope recipients and the message text of each.</summary>
    Private Shared Function Empfangen(job As Func(Of Boolean), ByRef ok As Boolean) As List(Of Tuple(Of String, String))
        Dim mails As New List(Of Tuple(Of String, String))
        Dim listener As New Net.Sockets.TcpListener(Net.IPAddress.Loopback, 2564)
        listener.Start()
        Dim server = Threading.Tasks.Task.Run(
            Sub()
                Try
                    Do
                        Using client = listener.AcceptTcpClient(), stream = client.GetStream(),
                              reader As New IO.StreamReader(stream), writer As New IO.StreamWriter(stream) With {.AutoFlush = True, .NewLine = vbCrLf}
                            Dim rcpt As New Text.StringBuilder
                            writer.WriteLine("220 test064")
                            Do
                                Dim line = reader.ReadLine()
                                If line Is Nothing Then Exit Do
                                Dim cmd = line.ToUpperInvariant()
                                If cmd.StartsWith("DATA") Then
                                    writer.WriteLine("354 go")
                                    Dim data As New Text.StringBuilder
                                    Do
                                        line = reader.ReadLine()
                                        If line Is Nothing OrElse line = "." Then Exit Do
                                        data.AppendLine(line)
                                    Loop
                                    SyncLock mails
                                        mails.Add(Tuple.Create(rcpt.ToString(), data.ToString()))
                                    End SyncLock
                                    writer.WriteLine("250 ok")
                                ElseIf cmd.StartsWith("QUIT") Then
                                    writer.WriteLine("221 bye")
                                    Exit Do
                                Else
                                    If cmd.StartsWith("RCPT") Then rcpt.Append(line.Substring(line.IndexOf(":"c) + 1).Trim()).Append(" ")
                                    writer.WriteLine("250 ok")
                                End If
                            Loop
                        End Using
                    Loop
                Catch ex As Exception
                End Try
            End Sub)
        Try
            ok = job()
        Finally
            listener.Stop()
            server.Wait(5000)
        End Try
        Return mails
    End Function

    Private Shared Function Pdf() As String
        ' A folder of its own per call: the mail sent before may still hold its attachment open.
        Dim f = IO.Path.Combine(IO.Directory.CreateDirectory(IO.Path.Combine(IO.Path.GetTempPath(), Guid.NewGuid().ToString("N"))).FullName, "evnovik-fax-" & Nr & ".pdf")
        IO.File.WriteAllText(f, "%PDF-1.4 Brief")
        Return f
    End Function

    <Fact>
    Public Sub Onlinefax_Mail_aus_den_Einstellungen()
        Dim fax As New OnlineFaxPerEmail()
        Dim faxNummer = "0" & Nr
        SaveSetting("Lantelix EDV - Dienstleistungen", "ALTATEC", "FirmaFB1", "Lantelix 064")
        SaveSetting("Lantelix EDV - Dienstleistungen", "ALTATEC", "FirmaFB2", "GmbH")
        Sql("DELETE FROM adressen WHERE ALTATECNummer=@p0;", Nr)
        Sql("INSERT INTO adressen (ALTATECNummer, FB1, FB2) VALUES (@p0, 'Empfaenger 064', 'AG');", Nr)

        Dim ok As Boolean
        Dim mails = Empfangen(Function() MitEinstellungen(Einstellungen("Wahr"), Function() fax.MakeOnlineFax(faxNummer, Pdf(), "", CStr(Nr), "Frau Muster", "1", "", "0")), ok)

        Assert.True(ok)
        Dim mail = Assert.Single(mails)
        Assert.Contains("<" & faxNummer & "@fax.test064.example>", mail.Item1)
        Assert.Contains("<kopie@test064.example>", mail.Item1)
        Dim text = mail.Item2.Replace("=" & vbCrLf, "")
        Assert.Contains("fax@test064.example", text)
        Assert.DoesNotContain("Bcc:", text)
        Assert.Contains("Subject: Telefax an: " & faxNummer & " / Fax Nr.: " & faxNummer, text)
        Assert.Contains("evnovik-fax-" & Nr & ".pdf", text)
        Assert.Contains("Telefax von: Lantelix 064 GmbH", text)
        Assert.Contains("An: Empfaenger 064 AG / Frau Muster", text)
        Sql("DELETE FROM adressen WHERE ALTATECNummer=@p0;", Nr)
    End Sub

    <Fact>
    Public Sub Onlinefax_aus_sendet_nichts()
        Dim fax As New OnlineFaxPerEmail()
        Dim faxNummer = "0" & Nr & "9"

        Dim ok As Boolean
        Dim mails = Empfangen(Function() MitEinstellungen(Einstellungen("nein"), Function() fax.MakeOnlineFax(faxNummer, Pdf(), "Brief", "", "", "", "", "0")), ok)

        Assert.False(ok)
        Assert.Empty(mails)
    End Sub

    <Fact>
    Public Sub Onlinefax_Kopie_an_mehrere_Bcc_Adressen()
        Dim fax As New OnlineFaxPerEmail()
        Dim faxNummer = "0" & Nr & "8"
        Dim werte = Einstellungen("true")
        werte("onlinefax_bcc_adresse") = "kopie@test064.example; buero@test064.example"

        Dim ok As Boolean
        Dim mails = Empfangen(Function() MitEinstellungen(werte, Function() fax.MakeOnlineFax(faxNummer, Pdf(), "Brief", "", "", "", "", "0")), ok)

        Assert.True(ok)
        Dim mail = Assert.Single(mails)
        Assert.Contains("<" & faxNummer & "@fax.test064.example>", mail.Item1)
        Assert.Contains("<kopie@test064.example>", mail.Item1)
        Assert.Contains("<buero@test064.example>", mail.Item1)
    End Sub

End Class
