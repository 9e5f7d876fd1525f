' Collects one time-recording entry in public fields and inserts it into the Zeiterfassung table
' with RunSaveZE. Callers set the fields, usually through the shared Instance, and then call
' RunSaveZE. RunSaveZE tidies the clock times, user and category, draws a number from the
' Zeiterfassung counter, builds sixteen Chr(7)-separated descriptors for MakeInsertString, and
' runs the statement through SQLExecute. Unless execution reports an error text, the fields are
' then reset to their defaults for the next entry. Option Compare Text makes the empty-name check
' ignore case.
Option Compare Text

Public Class altatecSET_ZE


    Public sAnwender As String = ""
    Public sKommen As String = ""
    Public sGehen As String = ""
    Public dDatum As Date = Date.Now.Date
    Public dAnzahlMinuten As Double = 0
    Public sKategorie As String = "1"
    Public sBetreff As String = ""
    Public lPers_nr As Long = 0
    Public lUrlaubsnummer As Long = 0
    Public bHalberTag As Boolean = False
    Public sVorNachmittag As String = ""
    Public sSelectKey As String = ""
    Public bEditJN As Boolean = False
    Public lTKBNummer As Long = 0
    ''' <summary>
    ''' Defaults to myArt.manuell and is set back to it after each save.
    ''' </summary>
    Public iArt As Integer = myArt.manuell
    Public sqlString As String = ""

    Public Sub New()
    End Sub

    ''' <summary>
    ''' Created when the type is first used; Instance hands the same object to every caller, so its
    ''' fields are shared until RunSaveZE resets them.
    ''' </summary>
    Private Shared _instance As New altatecSET_ZE
    Public Shared ReadOnly Property Instance() As altatecSET_ZE
        Get
            If (_instance Is Nothing) Then
                _instance = New altatecSET_ZE
            End If
            Return _instance
        End Get
    End Property

    ''' <summary>
    ''' Always inserts a new row and never updates. Returns the number drawn from the Zeiterfassung
    ''' counter, or "0" if drawing it or the insert failed.
    ''' </summary>
    Function RunSaveZE() As String

        ' Stays "0" when the counter call fails, and that "0" is then both saved as Nummer and
        ' returned.
        Dim myIDFeld As String = "0"
        ' Upper bound 15 gives 16 slots, all filled below.
        Dim sZeitFelderWerte(15) As String
        Dim myTermin As String = ""

        Try

            If sKommen Is Nothing Then
                sKommen = "00:00"
            Else
                sKommen = sKommen.Trim
            End If

            If sGehen Is Nothing Then
                sGehen = "00:00"
            Else
                sGehen = sGehen.Trim
            End If

            If sAnwender Is Nothing Then
                sAnwender = ""
            Else
                sAnwender = sAnwender.Trim
            End If
            If sKategorie Is Nothing Then
                sKategorie = "1"
            Else
                sKategorie = sKategorie.Trim
            End If

            ' Drawn before the user is defaulted, so an exception from the counter call also skips
            ' the Username fallback.
            myIDFeld = getZählerID("Zeiterfassung", "")

            ' Runs after trimming, so an empty or blank user becomes Username.
            If sAnwender Is Nothing Then
                sAnwender = Username
            Else
                If sAnwender = "" Then
                    sAnwender = Username
                End If
            End If

        Catch ex As Exception
            WriteErrLog(ex, "Ein Termin-Feld ist Leer", myTermin)
        End Try

        Try
            ' Uses the same descriptor layout as altatecSET_TP: type code, column name and value
            ' joined by Chr(7), with a fourth number on text fields.
            sZeitFelderWerte(0) = "L" + Chr(7) + "Nummer" + Chr(7) + myIDFeld
            sZeitFelderWerte(1) = "T" + Chr(7) + "Anwender" + Chr(7) + sAnwender + Chr(7) + "50"
            sZeitFelderWerte(2) = "T" + Chr(7) + "Kategorie" + Chr(7) + sKategorie + Chr(7) + "20"


            sZeitFelderWerte(3) = "Z" + Chr(7) + "Kommen" + Chr(7) + sKommen
            sZeitFelderWerte(4) = "Z" + Chr(7) + "Gehen" + Chr(7) + sGehen
            sZeitFelderWerte(5) = "D" + Chr(7) + "Datum" + Chr(7) & dDatum & Chr(7)
            ' sBetreff, sVorNachmittag and sSelectKey are used as given, without the Nothing check
            ' and trimming applied above.
            sZeitFelderWerte(6) = "T" + Chr(7) + "Betreff" + Chr(7) + sBetreff + Chr(7) + "50"
            ' The Double is joined with its default string conversion, so its decimal separator
            ' follows the current culture.
            sZeitFelderWerte(7) = "DO" + Chr(7) + "AnzahlMinuten" + Chr(7) & dAnzahlMinuten & Chr(7)
            sZeitFelderWerte(8) = "L" + Chr(7) + "pers_nr" + Chr(7) & lPers_nr
            sZeitFelderWerte(9) = "L" + Chr(7) + "Urlaubsnummer" + Chr(7) & lUrlaubsnummer
            sZeitFelderWerte(10) = "J" + Chr(7) + "HalberTag" + Chr(7) & bHalberTag
            sZeitFelderWerte(11) = "T" + Chr(7) + "VorNachmittag" + Chr(7) + sVorNachmittag + Chr(7) + "50"

            sZeitFelderWerte(12) = "T" + Chr(7) + "SelectKey" + Chr(7) + sSelectKey + Chr(7) + "255"
            sZeitFelderWerte(13) = "J" + Chr(7) + "EditJN" + Chr(7) & bEditJN
            sZeitFelderWerte(14) = "L" + Chr(7) + "TKBNummer" + Chr(7) & lTKBNummer
            sZeitFelderWerte(15) = "L" + Chr(7) + "Art" + Chr(7) & iArt

        Catch ex As Exception
            WriteErrLog(ex, "RunSaveZE", "")
        End Try

        Try
            sqlString = MakeInsertString("Zeiterfassung", sZeitFelderWerte)

        Catch ex As Exception
            WriteErrLog(ex, "RunSaveZE 2", "")
        End Try

        Try
            ' A non-empty result ends the save with "0" and keeps the fields; an exception here is
            ' only logged, and the reset and return still follow.
            If SQLExecute(sqlString, "", False) <> "" Then Return "0"

        Catch ex As Exception
            WriteErrLog(ex, "RunSaveZE 3", "")
        End Try

        Try
            dDatum = Date.Now.Date
            sAnwender = ""
            sKommen = ""
            sGehen = ""
            dAnzahlMinuten = 0
            sKategorie = "1"
            sBetreff = ""
            lPers_nr = 0
            lUrlaubsnummer = 0
            bHalberTag = False
            sVorNachmittag = ""
            sSelectKey = ""
            bEditJN = False
            lTKBNummer = 0
            iArt = myArt.manuell
        Catch ex As Exception
            WriteErrLog(ex, "runSaveZE 4", "")
        End Try

        ' Returns the drawn number even when the statement raised an exception.
        Return myIDFeld

    End Function

End Class
