Imports System.Data
Imports System.Reflection
Imports System.Runtime.Serialization
Imports System.Windows.Controls
Imports brinoFen

''' <summary>
''' The address search's query (AdressSuchMaske.composeSQLQuery, as Select_Click builds it from the boxes), run on
''' MariaDB. The window is not shown (Mono has no WPF): its field initialisers run, its boxes hold what was typed.
''' </summary>
<Collection("brinoFen")>
Public Class AdressSucheTests

    Private Const Alle As BindingFlags = BindingFlags.Instance Or BindingFlags.NonPublic Or BindingFlags.Public

    Private Shared Function Suche(ByVal feld As String, ByVal eingabe As String) As DataTable
        Dim w = CType(FormatterServices.GetUninitializedObject(GetType(AdressSuchMaske)), AdressSuchMaske)
        ' Its constructor can't run here (the grid needs WPF): the base query's columns are set as its field
        ' initialiser lists them (without the resource aliases), the search option as it starts.
        Setze(w, "baseSqlString", "select emisnummer, fb1, fb2, strasse, plz, ort, land, brachne, kontakt, kundennummer, " &
             "lieferantennummer, matchcode, telefon, telefax, adressgruppe, vertreter from adressen ")
        Setze(w, "suchOption", 1)
        For Each f In GetType(AdressSuchMaske).GetFields(Alle).Where(Function(x) x.FieldType Is GetType(TextBox))
            f.SetValue(w, New TextBox With {.Text = If(f.Name = "_" & feld, eingabe, "")})
        Next
        Dim sql = CStr(GetType(AdressSuchMaske).GetMethod("composeSQLQuery", Alle).Invoke(w, {Nothing})) & " ORDER BY fb1"
        Dim fehler As String = ""
        Dim tabelle As DataTable = altatecClass.getDataTable(sql, fehler)
        Assert.Equal("", fehler)
        Return tabelle
    End Function

    Private Shared Sub Setze(ByVal w As Object, ByVal name As String, ByVal wert As Object)
        Dim f = GetType(AdressSuchMaske).GetField(name, Alle)
        f.SetValue(w, If(f.FieldType.IsEnum, [Enum].ToObject(f.FieldType, wert), wert))
    End Sub

    <Fact>
    Public Sub FindetAdresseNachNameUndNummer()
        TestDatabase.Konfig()
        Dim nr As Integer = New Random().Next(500000000, 900000000)
        Dim name As String = "T049Suche" & nr
        Try
            Sql("INSERT INTO adressen (ALTATECNummer, FB1, Ort) VALUES (@p0, @p1, 'Bonn')", nr, name & " GmbH")

            Assert.Equal({CLng(nr)}, Suche("DIFFfirm1TB", name).Rows.Cast(Of DataRow).Select(Function(r) CLng(r(0))).ToArray())
            Assert.Equal({name & " GmbH"}, Suche("DSAltatecNrTB", nr.ToString()).Rows.Cast(Of DataRow).Select(Function(r) CStr(r(1))).ToArray())
        Finally
            Sql("DELETE FROM adressen WHERE ALTATECNummer = @p0", nr)
        End Try
    End Sub

End Class
