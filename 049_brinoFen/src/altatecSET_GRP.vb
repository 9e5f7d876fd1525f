''' <summary>
''' Adds one group row to the gruppen table from public fields on a shared Instance. RunSaveGRP
''' trims four of the text fields, takes a number from getZählerID, and packs each column into a
''' Chr(7)-separated entry. MakeInsertString turns the entries into SQL, and SQLExecute runs it. The
''' method returns the drawn number no matter what SQLExecute does, then clears every field.
''' </summary>
Public Class altatecSET_GRP
    Public sGruppe As String = ""
    Public sBeschreibung As String = ""
    Public sHomepage As String = ""
    Public sHomepageDownload As String = ""
    Public lGruppennummer As Long = 0
    Public sGruppenname As String = ""
    Public sGruppennameE As String = ""
    Public sName1 As String = ""


    Private Shared _instance As New altatecSET_GRP

    Public Shared ReadOnly Property Instance() As altatecSET_GRP
        Get

            If _instance Is Nothing Then

                _instance = New altatecSET_GRP

            End If

            Return _instance

        End Get

    End Property

    Function RunSaveGRP() As String
        RunSaveGRP = "0"

        ' Only these four fields are trimmed. Gruppenname, GruppennameE and Name1 are stored as
        ' given.
        sGruppe = sGruppe.Trim
        sBeschreibung = sBeschreibung.Trim
        sHomepage = sHomepage.Trim
        sHomepageDownload = sHomepageDownload.Trim

        RunSaveGRP = getZählerID("gruppen", "")

        ' The array has indices 0 to 12, and all 13 are filled. Each entry holds a leading code,
        ' the column name, the value and, for some entries, a trailing number.
        Dim sArrayT(12) As String
        sArrayT(0) = "L" & Chr(7) & "Nummer" & Chr(7) & RunSaveGRP
        sArrayT(1) = "T" & Chr(7) & "Gruppe" & Chr(7) & sGruppe & Chr(7) & "50"
        sArrayT(2) = "M" & Chr(7) & "Beschreibung" & Chr(7) & sBeschreibung
        sArrayT(3) = "M" & Chr(7) & "Homepage" & Chr(7) & sHomepage
        sArrayT(4) = "M" & Chr(7) & "HomepageDownload" & Chr(7) & sHomepageDownload
        ' The Datum entry carries no value after its separator.
        sArrayT(5) = "DZ" & Chr(7) & "Datum" & Chr(7)
        sArrayT(6) = "L" & Chr(7) & "Gruppennummer" & Chr(7) & lGruppennummer & Chr(7) & "10"
        sArrayT(7) = "T" & Chr(7) & "Gruppenname" & Chr(7) & sGruppenname & Chr(7) & "200"
        sArrayT(8) = "T" & Chr(7) & "GruppennameE" & Chr(7) & sGruppennameE & Chr(7) & "255"
        sArrayT(9) = "T" & Chr(7) & "Name1" & Chr(7) & sName1 & Chr(7) & "50"
        ' The three extra group number columns always get "-1".
        sArrayT(10) = "L" & Chr(7) & "Gruppennummer2" & Chr(7) & "-1" & Chr(7) & "10"
        sArrayT(11) = "L" & Chr(7) & "Gruppennummer3" & Chr(7) & "-1" & Chr(7) & "10"
        sArrayT(12) = "L" & Chr(7) & "Gruppennummer4" & Chr(7) & "-1" & Chr(7) & "10"

        SQLExecute(MakeInsertString("gruppen", sArrayT), "", False)

        ' The fields are cleared after the execute, so a later call does not reuse this group's
        ' values.
        sGruppe = ""
        sBeschreibung = ""
        sHomepage = ""
        sHomepageDownload = ""
        lGruppennummer = 0
        sGruppenname = ""
        sGruppennameE = ""
        sName1 = ""


    End Function

End Class
