' Holds the current user's own contact card and converts it to and from a vCard text file named
' after the user in that user's home folder. The constructor loads the file at once: Load_vCard
' reads it line by line and hands each line to Filter_vCard_Information, which fills the matching
' properties. Save_vCard writes the text built by Write_vCard_Information over the file. Reading
' and writing use the same fixed code page. vCardMitversenden is a separate yes/no setting cached
' from the registry key ComCenter_vCard_JN.
Imports System.Text
Imports brinoFen

Public Class vCard

    ''' <summary>
    ''' Reading and writing share this encoding, so the file is decoded with the code page it was
    ''' written in.
    ''' </summary>
    Private Shared TextEncoding As Encoding = Encoding.GetEncoding(28591)

    Public Sub New()
        Load_vCard()
    End Sub

    Public Property Vorname() As String
    Public Property Nachname() As String
    Public Property Firmenbezeichnung() As String
    Public Property TelefonGeschaeft() As String
    Public Property TelefaxGeschaeft() As String
    Public Property TelefonPrivat() As String
    Public Property TelefonMobil() As String
    Public Property Strasse() As String
    Public Property PLZ() As String
    Public Property Ort() As String
    Public Property Land() As String
    Public Property Email() As String
    Public Property Internet() As String

    Dim _vCardMitversenden As Boolean? = Nothing
    Public Property vCardMitversenden() As Boolean?

        Get
            ' The setting is read once and cached; any stored value other than "0" counts as True.
            If _vCardMitversenden Is Nothing Then
                Dim Result As String = brinoFen.altatecClass.getREG("ComCenter_vCard_JN", "0")
                If Result = "0" Then
                    _vCardMitversenden = False
                Else
                    _vCardMitversenden = True
                End If
            End If
            Return _vCardMitversenden
        End Get
        Set(value As Boolean?)
            ' A Nothing value tests as False here, so "0" is stored while the cache becomes
            ' Nothing again. The next read then reloads it from the registry as False.
            If value Then
                altatecClass.WriteReg("ComCenter_vCard_JN", "1")
            Else
                altatecClass.WriteReg("ComCenter_vCard_JN", "0")
            End If
            _vCardMitversenden = value
        End Set
    End Property


    Public Sub Load_vCard()
        Try
            ' Lade Kontaktinformationen aus der Datei
            altatecClass.DatenLaden()
            Dim Filename As String = System.IO.Path.Combine(altatecClass.getUserHome(altatecClass.Username), altatecClass.Username & ".VCF")
            ' If the file does not exist, the properties stay Nothing. Each line is matched on its
            ' own, so a later line with the same prefix overwrites an earlier value.
            If IO.File.Exists(Filename) Then
                Dim A As String = String.Empty
                Using B As IO.StreamReader = My.Computer.FileSystem.OpenTextFileReader(Filename, TextEncoding)
                    Do While Not B.EndOfStream
                        A = B.ReadLine
                        Filter_vCard_Information(A)
                    Loop
                End Using
            End If
        Catch ex As System.Exception
            brinoFen.altatecClass.WriteErrLog(ex, "Comcenter/Load_vCard", "")
        End Try
    End Sub

    Public Sub Save_vCard()
        Try
            ' Speichere Kontaktinformationen in die Datei
            Dim Filename As String = System.IO.Path.Combine(altatecClass.getUserHome(altatecClass.Username), altatecClass.Username & ".VCF")
            ' The whole file is overwritten because append is False. If Write_vCard_Information
            ' fails, it returns String.Empty, and that empty text is written as the content.
            My.Computer.FileSystem.WriteAllText(Filename, Write_vCard_Information(Filename), False, TextEncoding)
        Catch ex As System.Exception
            brinoFen.altatecClass.WriteErrLog(ex, "Comcenter/Save_vCard", "")
        End Try
    End Sub

    Public Sub Filter_vCard_Information(s As String)

        Try
            ' Zeile enthält Telefonnummer Büro
            If Left(UCase(s), 15) = "TEL;WORK;VOICE:" Then
                TelefonGeschaeft = Right(s, Len(s) - 15)
            End If

            ' Zeile enthält Telefonnummer Zuhause
            If Left(UCase(s), 15) = "TEL;HOME;VOICE:" Then
                TelefonPrivat = Right(s, Len(s) - 15)
            End If

            ' Zeile enthält Telefaxnummer Büro
            If Left(UCase(s), 13) = "TEL;WORK;FAX:" Then
                TelefaxGeschaeft = Right(s, Len(s) - 13)
            End If

            ' Zeile enthält Mobilfunknummer
            If Left(UCase(s), 15) = "TEL;CELL;VOICE:" Then
                TelefonMobil = Right(s, Len(s) - 15)
            End If

            ' Zeile enthält Internetadresse Büro
            If Left(UCase(s), 9) = "URL;WORK:" Then
                Internet = Right(s, Len(s) - 9)
            End If

            ' Zeile enthält Emailadresse
            If Left(UCase(s), 20) = "EMAIL;PREF;INTERNET:" Then
                Email = Right(s, Len(s) - 20)
            End If

            ' Zeile enthält Adresse Büro
            If Left(UCase(s), 9) = "ADR;WORK:" Then
                ' This parses the layout that Write_vCard_Information produces. For
                ' "ADR;WORK:;;S;O;;P;L", the two leading empty fields are skipped, then Strasse =
                ' "S" and Ort = "O", one empty field is skipped, then PLZ = "P" and Land = "L". A
                ' missing semicolon gives Left a negative length, which throws; the Catch logs it,
                ' and the remaining fields are left unset.
                Dim C As String = Right(s, Len(s) - 9)
                C = Right(C, Len(C) - InStr(1, C, ";"))
                C = Right(C, Len(C) - InStr(1, C, ";"))
                ' Lese aktuell verfügbare Information aus
                Strasse = Left(C, InStr(1, C, ";") - 1)
                C = Right(C, Len(C) - InStr(1, C, ";"))
                Ort = Left(C, InStr(1, C, ";") - 1)
                C = Right(C, Len(C) - InStr(1, C, ";"))
                C = Right(C, Len(C) - InStr(1, C, ";"))
                PLZ = Left(C, InStr(1, C, ";") - 1)
                Land = Right(C, Len(C) - InStr(1, C, ";"))
            End If

            ' Zeile enthält Namen
            If Left(UCase(s), 2) = "N:" Then
                Dim B As String = Right(s, Len(s) - 2)
                ' "N:X;Y" gives Nachname "X" and Vorname "Y". Without a semicolon, Left throws and
                ' both names keep their previous values.
                Nachname = Left(B, InStr(1, B, ";") - 1)
                Vorname = Right(B, Len(B) - InStr(1, B, ";"))
            End If

            ' Zeile enthält Firmennamen
            If Left(UCase(s), 4) = "ORG:" Then
                Dim B As String = Right(s, Len(s) - 4)
                ' InStr returns 0 or a position, which acts as False or True here. Only the first
                ' semicolon becomes a space, so "A;B;C" gives "A B;C".
                If InStr(1, B, ";") Then
                    Firmenbezeichnung = Left(B, InStr(1, B, ";") - 1)
                    B = Right(B, Len(B) - InStr(1, B, ";"))
                    Firmenbezeichnung = Firmenbezeichnung & " " & B
                Else
                    Firmenbezeichnung = B
                End If
            End If
        Catch ex As System.Exception
            brinoFen.altatecClass.WriteErrLog(ex, "Filter_vCard_Information", "")
        End Try

    End Sub

    Public Function Write_vCard_Information(path As String) As String

        Try
            Dim A As String = "BEGIN:VCARD" & vbNewLine
            A &= "VERSION:2.1" & vbNewLine
            A &= "N:" & Nachname & ";" & Vorname & vbNewLine
            A &= "FN:" & Vorname & " " & Nachname & vbNewLine
            A &= "ORG:" & Firmenbezeichnung & vbNewLine
            ' Trim turns Nothing into "", so unset or blank telephone, URL and email fields are
            ' left out. The N, FN, ORG, ADR and LABEL lines are always written.
            If Trim(TelefonGeschaeft) <> "" Then
                A &= "TEL;WORK;VOICE:" & TelefonGeschaeft & vbNewLine
            End If
            If Trim(TelefonPrivat) <> "" Then
                A &= "TEL;HOME;VOICE:" & TelefonPrivat & vbNewLine
            End If
            If Trim(TelefonMobil) <> "" Then
                A &= "TEL;CELL;VOICE:" & TelefonMobil & vbNewLine
            End If
            If Trim(TelefaxGeschaeft) <> "" Then
                A &= "TEL;WORK;FAX:" & TelefaxGeschaeft & vbNewLine
            End If
            A &= "ADR;WORK:;;" & Strasse & ";" & Ort & ";;" & PLZ & ";" & Land & vbNewLine
            ' In this quoted-printable label, "=0D=0A" encodes a line break between the street,
            ' "Ort PLZ" and the country.
            A &= "LABEL;WORK;ENCODING=QUOTED-PRINTABLE:" & Strasse & "=0D=0A" & Ort & " " & PLZ & "=0D=0A" & Land & vbNewLine
            If Trim(Internet) <> "" Then
                A &= "URL;WORK:" & Internet & vbNewLine
            End If
            If Trim(Email) <> "" Then
                A &= "EMAIL;PREF;INTERNET:" & Email & vbNewLine
            End If
            ' The REV line is a fixed value and does not reflect the save time.
            A &= "REV:20080815T134439Z" & vbNewLine
            A &= "END:VCARD" & vbNewLine
            Return A

        Catch ex As System.Exception
            brinoFen.altatecClass.WriteErrLog(ex, "Write_vCard_Information", "")
        End Try

        Return String.Empty

    End Function

End Class
