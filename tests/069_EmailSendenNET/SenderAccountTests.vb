Imports brinoFen
Imports EmailSenden.NET

''' <summary>
''' The sender account and its signature (EvmeLio.getMailAccount, EvmeLio.E_View2): the user's
''' POP3 accounts in gruppen, and the account's HTML template that frames the body and signature.
''' </summary>
Public Class SenderAccountTests

    Private ReadOnly _user As String = Stamp & "-acc"

    Public Sub New()
        Konfig()
        altatecClass.Username = _user
        Sql("DELETE FROM gruppen WHERE Gruppe='POP3' AND TEMP=@p0", _user)
    End Sub

    Private Sub AddAccount(ort As String, land As String, offered As Integer, Optional memo1 As String = "", Optional memo2 As String = "", Optional memo3 As String = "", Optional memo4 As String = "")
        Sql("INSERT INTO gruppen (Gruppe, TEMP, Ort, Land, dblSonstigesP05, Gruppennummer, SonstigesMemo01, SonstigesMemo02, SonstigesMemo03, SonstigesMemo04) VALUES ('POP3', @p0, @p1, @p2, @p3, @p1, @p4, @p5, @p6, @p7)",
                _user, ort, land, offered, memo1, memo2, memo3, memo4)
    End Sub

    <Fact>
    Public Sub GetMailAccount_OffersTheFlaggedAccountsOfTheUser_AsOrtAndLand()
        AddAccount(_user & "-a@example.test", "Deutschland", 0)
        AddAccount(_user & "-b@example.test", "Österreich", 1)
        AddAccount(_user & "-c@example.test", "", 1)

        Dim accounts = EvmeLio.getMailAccount()

        Assert.Equal({_user & "-b@example.test | Österreich", _user & "-c@example.test"}, accounts.OrderBy(Function(a) a).ToArray())
    End Sub

    <Fact>
    Public Sub GetMailAccount_WithNoFlaggedAccount_OffersAll()
        AddAccount(_user & "-a@example.test", "", 0)
        AddAccount(_user & "-b@example.test", "", 0)

        Assert.Equal(2, EvmeLio.getMailAccount().Count)
    End Sub

    <Fact>
    Public Sub E_View2_PutsTheTextAndGreetingIntoTheAccountsTemplate_InTheAddressLanguage()
        Dim account = _user & "-sig@example.test"
        AddAccount(account, "", 1, "<div>@#@Text@#@</div><hr>@#@MFG@#@", "Erika Beispiel, Vertrieb", "<div lang=en>@#@Text@#@</div>@#@MFG@#@", "Erika Beispiel, Sales")
        Dim german = 960000000 + Process.GetCurrentProcess().Id Mod 1000000
        Dim english = german + 1000000
        Sql("REPLACE INTO adressen (ALTATECNummer, BasisNr) VALUES (@p0, ''), (@p1, 'Englisch')", german, english)

        Dim deText = EvmeLio.E_View2("Sehr geehrte Frau K., <BR><BR> Text", account, CStr(german), 1)
        Dim enText = EvmeLio.E_View2("Dear Mrs K., <BR><BR> Text", account, CStr(english), 1)

        Assert.Equal("<div>Sehr geehrte Frau K., <BR><BR> Text<BR><BR>Mit freundlichen Grüßen</div><hr>Erika Beispiel, Vertrieb", deText)
        Assert.StartsWith("<div lang=en>Dear Mrs K., <BR><BR> Text<BR><BR>", enText)
        Assert.EndsWith("</div>Erika Beispiel, Sales", enText)
    End Sub

    <Fact>
    Public Sub E_View2_WithoutATemplateForTheAccount_KeepsTheText()
        Dim account = _user & "-plain@example.test"
        AddAccount(account, "", 1)

        Assert.Equal("Guten Tag<BR><BR>Mit freundlichen Grüßen", EvmeLio.E_View2("Guten Tag", account, "", 1))
    End Sub
End Class
