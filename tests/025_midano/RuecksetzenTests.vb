Imports System.Reflection
Imports System.Runtime.Serialization
Imports System.Windows.Controls
Imports MySql.Data.MySqlClient
Imports brinoFen

''' <summary>
''' "Rückgängig" (BtnUndo) in midano's main window: the rows of one user that the Exchange export marked as
''' done (Ue49 99/98, ExportJN 2) are set back for the option chosen. The window is not built (Mono has no
''' WPF): its controls are set as the user leaves them.
''' </summary>
Public Class RuecksetzenTests

    Private Const DBNummer As String = "_T025"

    Public Sub New()
        StartKonfig(DBNummer)
        altatecClass.gConsoleJN = True
    End Sub

    ''' <summary>MainWindow with the user, the folder and the option (1 Posteingang, 2 Gesendete, 3 Termine) chosen.</summary>
    Private Shared Function Fenster(ByVal anwender As String, ByVal ordner As String, ByVal nOption As Integer) As midano.MainWindow
        Dim w = CType(FormatterServices.GetUninitializedObject(GetType(midano.MainWindow)), midano.MainWindow)
        Feld(w, "txtAnwender_altatec", New ComboBox With {.Text = anwender})
        Feld(w, "txtVonFolder", New ComboBox With {.Text = ordner})
        For i As Integer = 1 To 3
            Feld(w, "Option" & i, New RadioButton With {.IsChecked = (i = nOption)})
        Next
        Return w
    End Function

    Private Shared Sub Feld(ByVal w As Object, ByVal name As String, ByVal wert As Object)
        ' The backing field of the WithEvents control (its setter would join the handlers).
        GetType(midano.MainWindow).GetField("_" & name, BindingFlags.Instance Or BindingFlags.NonPublic).SetValue(w, wert)
    End Sub

    Private Shared Sub Rueckgaengig(ByVal w As midano.MainWindow)
        GetType(midano.MainWindow).GetMethod("BtnUndo_Click", BindingFlags.Instance Or BindingFlags.NonPublic).Invoke(w, {Nothing, Nothing})
    End Sub

    <Fact>
    Public Sub Markierte_Zeilen_des_Anwenders_werden_zurueckgesetzt()
        Dim nr As Long = New Random().Next(500000000, 900000000) * 10L
        Dim anwender As String = "t025" & nr.ToString().Substring(0, 6)
        Try
            ' Posteingang (99, 98), a subfolder, another user, an unmarked row; then Gesendete Objekte.
            Dim zeilen = {({"Posteingang", anwender, 99}), ({"Posteingang", anwender, 98}), ({"Posteingang\Kunden", anwender, 99}),
                          ({"Posteingang", anwender & "x", 99}), ({"Posteingang", anwender, 5}), ({"Gesendete Objekte", anwender, 99})}
            For i As Integer = 0 To zeilen.Length - 1
                Sql("INSERT INTO korrespondenz (Nummer, ePfad, Anwender, Ue49) VALUES (@p0, @p1, @p2, @p3)", nr + i, zeilen(i)(0), zeilen(i)(1), zeilen(i)(2))
            Next

            Rueckgaengig(Fenster(anwender, "", 1))
            Assert.Equal({0L, 0L, 99L, 99L, 5L, 99L}, Ue49(nr))

            Rueckgaengig(Fenster(anwender, "Kunden", 1))
            Assert.Equal({0L, 0L, 0L, 99L, 5L, 99L}, Ue49(nr))

            Rueckgaengig(Fenster(anwender, "", 2))
            Assert.Equal({0L, 0L, 0L, 99L, 5L, 0L}, Ue49(nr))

            ' Termine: the appointments exported (2) go back to "not exported".
            Sql("INSERT INTO terminplaner (Anwender, Betreff, ExportJN) VALUES (@p0, 't025a', 2), (@p0, 't025b', 1), (@p1, 't025c', 2)", anwender, anwender & "x")
            Rueckgaengig(Fenster(anwender, "", 3))
            Dim export = Tabelle("SELECT ExportJN FROM terminplaner WHERE Anwender IN (@p0, @p1) ORDER BY Betreff", anwender, anwender & "x")
            Assert.Equal({0L, 1L, 2L}, export.Rows.Cast(Of DataRow).Select(Function(r) CLng(r(0))).ToArray())
        Finally
            Sql("DELETE FROM korrespondenz WHERE Nummer BETWEEN @p0 AND @p1", nr, nr + 9)
            Sql("DELETE FROM terminplaner WHERE Anwender IN (@p0, @p1)", anwender, anwender & "x")
        End Try
    End Sub

    Private Shared Function Ue49(ByVal nr As Long) As Long()
        Return Tabelle("SELECT Ue49 FROM korrespondenz WHERE Nummer BETWEEN @p0 AND @p1 ORDER BY Nummer", nr, nr + 9).Rows.Cast(Of DataRow).Select(Function(r) CLng(r(0))).ToArray()
    End Function

End Class
