Imports System.Reflection
Imports System.Runtime.Serialization
Imports System.Windows
Imports System.Windows.Controls
Imports MySql.Data.MySqlClient
Imports brinoFen
Imports Projekt_Adressenselektion

''' <summary>
''' The query the address selection builds (DatenGibSQL with Ordnen: criteria, AND/OR, sort order, the
''' security level SStufe &lt;= gSicherheitsStufe), run on MariaDB. The window is not built (Mono has no WPF):
''' its fields and controls are set as the user's choices leave them.
''' </summary>
Public Class SelektionTests

    Private Const DBNummer As String = "_T045"
    Private Const Alle As BindingFlags = BindingFlags.Instance Or BindingFlags.NonPublic Or BindingFlags.Public

    Public Sub New()
        StartKonfig(DBNummer)
        altatecClass.gConsoleJN = True
    End Sub

    ''' <summary>The window as it stands after construction: its strings empty, its boxes unchosen, row 1 shown.</summary>
    Private Shared Function Fenster() As AddressSelectionWindow
        Dim w = CType(FormatterServices.GetUninitializedObject(GetType(AddressSelectionWindow)), AddressSelectionWindow)
        For Each f In GetType(AddressSelectionWindow).GetFields(Alle).Where(Function(x) x.FieldType Is GetType(String))
            f.SetValue(w, "")
        Next
        For Each name In {"ColumnSelector1", "Sortieren1", "Sortieren2", "Sortieren3", "Richtung1", "Richtung2", "Richtung3"}.
                Concat(Enumerable.Range(2, 9).Select(Function(i) "FieldCombo" & i)).
                Concat(Enumerable.Range(1, 10).SelectMany(Function(i) {"Criterion" & i & "Value", "Criterion" & i & "Combo3"}))
            Feld(w, "_" & name, New ComboBox With {.Visibility = If(name.StartsWith("FieldCombo"), Visibility.Collapsed, Visibility.Visible)})
        Next
        For i As Integer = 1 To 10
            GetType(AddressSelectionWindow).GetField("Comboeintrag" & i).SetValue(Nothing, "")
        Next
        AddressSelectionWindow.Umkreis = ""
        Return w
    End Function

    ''' <summary>Criterion row i (1-based): field, operator and pattern chosen, value typed, joined by "AND"/"OR".</summary>
    Private Shared Sub Kriterium(ByVal w As AddressSelectionWindow, ByVal i As Integer, ByVal spalte As String, ByVal symbol As String,
                                 ByVal muster As String, ByVal wert As String, Optional ByVal bindewort As String = "")
        GetType(AddressSelectionWindow).GetField("Comboeintrag" & i).SetValue(Nothing, spalte)
        Feld(w, If(i = 1, "Symbol", "Symbol" & i), symbol)
        Combo(w, "Criterion" & i & "Value").SelectedValue = muster
        Combo(w, "Criterion" & i & "Combo3").Text = wert
        If i > 1 Then
            Feld(w, "Bindeworte" & (i - 1), bindewort)
            Combo(w, "FieldCombo" & i).Visibility = Visibility.Visible
        Else
            Combo(w, "ColumnSelector1").SelectedValue = spalte
        End If
    End Sub

    Private Shared Function Combo(ByVal w As Object, ByVal name As String) As ComboBox
        Return CType(GetType(AddressSelectionWindow).GetField("_" & name, Alle).GetValue(w), ComboBox)
    End Function

    Private Shared Sub Feld(ByVal w As Object, ByVal name As String, ByVal wert As Object)
        GetType(AddressSelectionWindow).GetField(name, Alle).SetValue(w, wert)
    End Sub

    <Fact>
    Public Sub Kriterien_Sortierung_und_Sicherheitsstufe()
        Dim nr As Integer = New Random().Next(500000000, 900000000)
        Dim tag As String = "T045-" & nr
        Try
            ' FB1 begins with the tag, or FB2 is the tag; levels 1, 2, 5 (above the user's 3), 1, 4.
            For Each a In {({0, tag & " Alpha", "", "Bonn", 1}), ({1, tag & " Beta", "", "Aachen", 2}), ({2, tag & " Gamma", "", "Köln", 5}),
                           ({3, "Muster", tag, "Celle", 1}), ({4, "Muster", tag, "Dessau", 4}), ({5, "Muster", "x" & tag, "Essen", 1})}
                Sql("INSERT INTO adressen (ALTATECNummer, FB1, FB2, Ort, SStufe) VALUES (@p0, @p1, @p2, @p3, @p4)", nr + CInt(a(0)), a(1), a(2), a(3), a(4))
            Next
            altatecClass.gSicherheitsStufe = 3

            Dim w = Fenster()
            Kriterium(w, 1, "FB1", "Like", "beginnt mit", tag)
            Kriterium(w, 2, "FB2", "=", "ist gleich", tag, "OR")
            Combo(w, "Sortieren1").SelectedValue = "Ort"
            Combo(w, "Sortieren1").Text = "Ort"
            Combo(w, "Richtung1").SelectedValue = "absteigend"
            Assert.Equal({nr + 3, nr, nr + 1}, Nummern(w.DatenGibSQL()))

            ' Without a criterion and a sort order only the level limits the rows.
            Dim alle = Fenster().DatenGibSQL()
            Assert.Equal({nr, nr + 1, nr + 3, nr + 5}, Nummern(alle).Where(Function(x) x >= nr AndAlso x <= nr + 5).OrderBy(Function(x) x).ToArray())
        Finally
            Sql("DELETE FROM adressen WHERE ALTATECNummer BETWEEN @p0 AND @p1", nr, nr + 9)
        End Try
    End Sub

    <Fact>
    Public Sub Kundengruppe_wird_verknuepft()
        ' Customer group plus a criterion on ALTATECNummer, a column kdngruppenzuordnung has as well, sorted by Ort.
        Dim nr As Integer = New Random().Next(500000000, 900000000)
        Dim tag As String = "T045-" & nr
        Try
            For Each a In {({0, "Köln"}), ({1, "Bonn"}), ({2, "Aachen"}), ({3, "Aachen"})}
                Sql("INSERT INTO adressen (ALTATECNummer, Ort, SStufe) VALUES (@p0, @p1, 1)", nr + CInt(a(0)), a(1))
            Next
            ' nr is in two matching groups, nr + 2 is cut off by the number, nr + 3 is in no group.
            Sql("INSERT INTO kdngruppenzuordnung (ALTATECNummer, Gruppe) VALUES (@p0, @p1), (@p0, @p2), (@p0 + 1, @p1), (@p0 + 2, @p1)",
                nr, "Messe " & tag, "Messe " & tag & " Nord")
            altatecClass.gSicherheitsStufe = 3

            Dim w = Fenster()
            Kriterium(w, 1, "Adressgruppe2", "Like", "enthält", "Messe " & tag)
            Kriterium(w, 2, "ALTATECNummer", "<=", "ist gleich oder kleiner als", CStr(nr + 1), "AND")
            Combo(w, "Sortieren1").SelectedValue = "Ort"
            Combo(w, "Sortieren1").Text = "Ort"
            Combo(w, "Richtung1").SelectedValue = "aufsteigend"
            Dim sSQL As String = w.DatenGibSQL()
            ' The save's check, then the list's rewrite of the group name (Mainaenderung) and its query.
            Assert.True(w.SQLCheck(sSQL), sSQL)
            w.Mainaenderung()
            Assert.Equal({nr + 1, nr}, Nummern(AddressSelectionWindow.sSQLvonMain))
        Finally
            Sql("DELETE FROM kdngruppenzuordnung WHERE ALTATECNummer BETWEEN @p0 AND @p1", nr, nr + 9)
            Sql("DELETE FROM adressen WHERE ALTATECNummer BETWEEN @p0 AND @p1", nr, nr + 9)
        End Try
    End Sub

    <Fact>
    Public Sub Gespeicherte_Selektion_wird_zurueckgegeben()
        ' Speichern stores the criteria under the name Wert; choosing that name hands its SQL back to the caller.
        Dim nr As Integer = New Random().Next(500000000, 900000000)
        Dim name As String = "T045 Kunden Bonn " & nr
        Try
            Sql("INSERT INTO sql_selects (Nummer, Beschreibung, SQL_Code) VALUES (@p0, @p1, 'SELECT 1')", nr, name & "x")
            altatecClass.gSicherheitsStufe = 3
            Dim w = Fenster()
            Kriterium(w, 1, "Ort", "=", "ist gleich", "Bonn")
            AddressSelectionWindow.Wert = name
            Try
                w.Speichern()
            Catch ex As MissingMethodException
                ' Its last step, the grid refresh aktuallisieren, needs MessageBox.Show(String), which the WPF stand-in lacks.
            End Try
            Assert.Equal(1, Tabelle("SELECT Nummer FROM sql_selects WHERE Beschreibung = @p0", name).Rows.Count)

            altatecClass.WriteReg("SelectReturnString", "alt")
            AddressSelectionWindow.sListBeschreibung.Add(New BeschreibungClass With {.Beschreibung = name})
            AddressSelectionWindow.UeRow = name
            GetType(AddressSelectionWindow).GetMethod("cmdselection2_Click", Alle).Invoke(Fenster(), {Nothing, Nothing})
            Assert.Equal("SELECT * FROM adressen WHERE ((Ort = 'Bonn')) AND (SStufe <=3)", GetSetting("Lantelix EDV - Dienstleistungen", "ALTATEC", "SelectReturnString"))
        Finally
            Sql("DELETE FROM sql_selects WHERE Nummer = @p0 OR Beschreibung = @p1", nr, name)
        End Try
    End Sub

    <Fact>
    Public Sub Einfache_Selektion_wird_weitergegeben()
        ' Two criteria, no group or article join: the hand-over (cmdselection) writes the selection's SQL.
        ' The list's Weiter (ArtikelListe) holds a Telerik grid, which the WPF stand-ins cannot load.
        altatecClass.gSicherheitsStufe = 3
        Dim w = Fenster()
        Kriterium(w, 1, "Ort", "=", "ist gleich", "Bonn")
        Kriterium(w, 2, "PLZ", "=", "ist gleich", "53111", "AND")
        Dim erwartet As String = w.DatenGibSQL()
        altatecClass.WriteReg("SelectReturnString", "alt")
        GetType(AddressSelectionWindow).GetMethod("cmdselection_Click", Alle).Invoke(w, {Nothing, Nothing})
        Assert.Equal(erwartet, GetSetting("Lantelix EDV - Dienstleistungen", "ALTATEC", "SelectReturnString"))
    End Sub

    <Fact>
    Public Sub Gespeicherte_Selektion_mit_Plus_im_Gruppennamen_wird_geprueft()
        ' The edit dialog (Selection) checks a saved selection over groups 2 and 3 before saving it; the group
        ' name holds "C++". Its load left the column list Zusatz of the helper tables.
        Dim s = CType(FormatterServices.GetUninitializedObject(GetType(Selection)), Selection)
        GetType(Selection).GetField("Zusatz", Alle).SetValue(s, "temporaer.ALTATECNummer, temporaer.SStufe As SStufe, temporaer.Ort ")
        Assert.True(s.SqlChecksave("SELECT DISTINCT * FROM A2, A3 WHERE ((Adressengruppe2 LIKE '%C++ Entwickler%') AND (Adressengruppe3 LIKE '%Einkauf%')) AND (SStufe <=3)"))
    End Sub

    Private Shared Function Nummern(ByVal sSQL As String) As Integer()
        Return Tabelle(sSQL).Rows.Cast(Of DataRow).Select(Function(r) CInt(r("ALTATECNummer"))).ToArray()
    End Function

End Class
