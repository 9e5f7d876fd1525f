Imports brinoFen

''' <summary>
''' The POP3 reader's helpers (POP3ReaderClass, used by the service 065 and the comcenter 071): the repair of
''' wrongly decoded subjects and the user's filter rules.
''' </summary>
<Collection("brinoFen")>
Public Class POP3ReaderClassTests

    ''' <summary>
    ''' A correctly decoded "Å" stays as it is; only "Å" with the non-breaking space after it (the UTF-8 bytes of "Š"
    ''' read as Windows-1252) becomes "Š".
    ''' </summary>
    <Fact>
    Public Sub ReplaceUNIXEncodedCharsKeepsAGenuineARing()
        Assert.Equal("Termin in Ålesund", POP3ReaderClass.ReplaceUNIXEncodedChars("Termin in Ålesund"))
        Assert.Equal("Škoda", POP3ReaderClass.ReplaceUNIXEncodedChars("Å" & ChrW(160) & "koda"))
    End Sub

    ''' <summary>
    ''' A rule "recipient ends with" also looks at the Cc addresses: a mail whose only Cc address fits goes to the
    ''' rule's folder.
    ''' </summary>
    <Fact>
    Public Sub RecipientEndingRuleMatchesASingleCcAddress()
        TestDatabase.Konfig()
        Dim user As String = "t049r" & New Random().Next(100000, 999999)
        Try
            Sql("INSERT INTO gruppen (Gruppe, GruppennameE, Gruppennummer, Gruppennummer2, Gruppennummer3, Gruppennummer4, Gruppennummer5, " &
                "Name1, Name2, Strasse, URL, Weiterleiten) VALUES ('Regelassistent', @p0, '1', '3', '3', '0', '0', '@kunde.test', 'Kunde', @p0, '', '')", user)
            POP3ReaderClass.LoadMailRules(user)
            Dim ziel As New POP3ReaderClass.t_altatec_mail_movetofolder

            POP3ReaderClass.CheckMailWithRules(ziel, "Angebot", "info@lieferant.test", "posteingang@altatec.test", "Text", "", 0,
                                               Nothing, "chef@kunde.test", user, "", "")

            Assert.Equal("Kunde", ziel.MailFolder)
        Finally
            Sql("DELETE FROM gruppen WHERE Gruppe = 'Regelassistent' AND GruppennameE = @p0", user)
        End Try
    End Sub

End Class
