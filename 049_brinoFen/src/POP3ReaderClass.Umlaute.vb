' Repairs text in which single characters show up as multi-character sequences, and builds the
' per-user folder path for storing mail. ReplaceUNIXEncodedChars runs a fixed chain of
' replacements over its input, each step working on the output of the one before, so the order of
' the lines decides how overlapping sequences end up. getEmailVerzeichnis assembles a directory
' path from the user's home, the mail direction, the current year and month and the number passed
' as sKorrNo. Both methods are Shared and keep no state; on an exception each logs through
' altatecClass and returns what it had built so far. Option Compare Text makes InStr and Replace
' compare case-insensitively unless a call passes CompareMethod.Binary.
Option Compare Text

Imports Telerik.Windows.Controls
Imports System.Windows.Interactivity
Imports System.Security.Cryptography
Imports System
Imports System.Windows
Imports System.Printing
Imports System.Windows.Controls
Imports Telerik.Windows.Controls.GridView
Imports Telerik.Windows.Controls.TreeView
Imports Telerik.Windows.Data
Imports ZUGFeRD
Imports ADODB
Imports System.Net.Mail
Imports MSGReader.Outlook
Imports S22.Imap
Imports AE.Net.Mail
Imports CrystalDecisions.Shared
Imports CrystalDecisions.CrystalReports.Engine
Imports System.Windows.Threading
Imports Newtonsoft.Json

Partial Public Class POP3ReaderClass

    ''' <summary>
    ''' Returns the input with every listed sequence swapped for its replacement, applying one
    ''' replacement per line from top to bottom.
    ''' </summary>
    Public Shared Function ReplaceUNIXEncodedChars(ByVal Inputtext As String) As String

        Try

            ' The three Chr values are matched as one three-character sequence; the trailing 1 is
            ' CompareMethod.Text, the same mode Option Compare Text already sets as default.
            Inputtext = Replace(Inputtext, Chr(226) & Chr(150) & Chr(170), "&bull;", , , 1) '4.5.2017
            Inputtext = Replace(Inputtext, Chr(226) & Chr(128) & Chr(147), "-", , , 1) '4.5.2017

            ' These "=XX" hex codes become HTML entities, not literal characters, unlike the lines
            ' further down. Text comparison means a lowercase form such as "=e4" is replaced as
            ' well.
            Inputtext = Replace(Inputtext, "=E4", "&auml;", , , 1) 'ä
            Inputtext = Replace(Inputtext, "=C4", "&Auml;", , , 1) 'Ä
            Inputtext = Replace(Inputtext, "=FC", "&uuml;", , , 1) 'ü
            Inputtext = Replace(Inputtext, "=DC", "&Uuml;", , , 1) 'Ü
            Inputtext = Replace(Inputtext, "=F6", "&ouml;", , , 1) 'ö
            Inputtext = Replace(Inputtext, "=D6", "&Ouml;", , , 1) 'Ö
            Inputtext = Replace(Inputtext, "=DF", "&szlig;", , , 1) 'ß

            ' The InStr guard only skips Replace when the sequence is absent; the result is the
            ' same either way.
            If InStr(Inputtext, "â™¥") <> 0 Then Inputtext = Replace(Inputtext, "â™¥", "-")
            If InStr(Inputtext, "â™¥") <> 0 Then Inputtext = Replace(Inputtext, "â™¥", "-")
            If InStr(Inputtext, "â" & ChrW(157) & "¤") <> 0 Then Inputtext = Replace(Inputtext, "â" & ChrW(157) & "¤", "-")
            If InStr(Inputtext, "Ã¤") <> 0 Then Inputtext = Replace(Inputtext, "Ã¤", "ä")
            If InStr(Inputtext, "Ã„") <> 0 Then Inputtext = Replace(Inputtext, "Ã„", "Ä")
            If InStr(Inputtext, "Ã¶") <> 0 Then Inputtext = Replace(Inputtext, "Ã¶", "ö")
            If InStr(Inputtext, "Ã–") <> 0 Then Inputtext = Replace(Inputtext, "Ã–", "Ö")
            If InStr(Inputtext, "Ã¼") <> 0 Then Inputtext = Replace(Inputtext, "Ã¼", "ü")
            If InStr(Inputtext, "Ãœ") <> 0 Then Inputtext = Replace(Inputtext, "Ãœ", "Ü")
            If InStr(Inputtext, "ÃŸ") <> 0 Then Inputtext = Replace(Inputtext, "ÃŸ", "ß")
            If InStr(Inputtext, "â‚¬") <> 0 Then Inputtext = Replace(Inputtext, "â‚¬", "€")
            ' Passing Nothing as the replacement deletes the sequence.
            If InStr(Inputtext, "ï»¿") <> 0 Then Inputtext = Replace(Inputtext, "ï»¿", Nothing) 'http://www.petri.co.il/sometimes-shows-up-when-copying-text.htm
            If InStr(Inputtext, "â€¦") <> 0 Then Inputtext = Replace(Inputtext, "â€¦", "...") '4.5.2017
            If InStr(Inputtext, "Â¤") <> 0 Then Inputtext = Replace(Inputtext, "Â¤", "¤")
            If InStr(Inputtext, "Â¦") <> 0 Then Inputtext = Replace(Inputtext, "Â¦", "¦")
            If InStr(Inputtext, "Ã·") <> 0 Then Inputtext = Replace(Inputtext, "Ã·", "÷")
            If InStr(Inputtext, "Â§") <> 0 Then Inputtext = Replace(Inputtext, "Â§", "§")
            If InStr(Inputtext, "Ãº") <> 0 Then Inputtext = Replace(Inputtext, "Ãº", "ú")
            ' These sequences have no replacement character here and become a literal question
            ' mark.
            If InStr(Inputtext, "Å¤") <> 0 Then Inputtext = Replace(Inputtext, "Å¤", "?")
            If InStr(Inputtext, "Å¥") <> 0 Then Inputtext = Replace(Inputtext, "Å¥", "?")
            If InStr(Inputtext, "Â©") <> 0 Then Inputtext = Replace(Inputtext, "Â©", "©")
            If InStr(Inputtext, "Ã½") <> 0 Then Inputtext = Replace(Inputtext, "Ã½", "ý")
            If InStr(Inputtext, "Å®") <> 0 Then Inputtext = Replace(Inputtext, "Å®", "Ù")
            If InStr(Inputtext, "Â«") <> 0 Then Inputtext = Replace(Inputtext, "Â«", "«")
            ' Later lines see the output of earlier ones. For example "Ä‚¢" becomes "Ã¢" here, and
            ' the "Ã¢" line further down then turns it into "â".
            If InStr(Inputtext, "Ä‚") <> 0 Then Inputtext = Replace(Inputtext, "Ä‚", "Ã")
            If InStr(Inputtext, "Å¯") <> 0 Then Inputtext = Replace(Inputtext, "Å¯", "ù")
            If InStr(Inputtext, "Äƒ") <> 0 Then Inputtext = Replace(Inputtext, "Äƒ", "ã")
            If InStr(Inputtext, "Å°") <> 0 Then Inputtext = Replace(Inputtext, "Å°", "Û")
            If InStr(Inputtext, "Â-") <> 0 Then Inputtext = Replace(Inputtext, "Â-", "-")
            If InStr(Inputtext, "Ä„") <> 0 Then Inputtext = Replace(Inputtext, "Ä„", "¥")
            If InStr(Inputtext, "Å±") <> 0 Then Inputtext = Replace(Inputtext, "Å±", "û")
            If InStr(Inputtext, "Â®") <> 0 Then Inputtext = Replace(Inputtext, "Â®", "®")
            If InStr(Inputtext, "Å¹") <> 0 Then Inputtext = Replace(Inputtext, "Å¹", "?")
            If InStr(Inputtext, "Â°") <> 0 Then Inputtext = Replace(Inputtext, "Â°", "°")
            If InStr(Inputtext, "Â±") <> 0 Then Inputtext = Replace(Inputtext, "Â±", "±")
            If InStr(Inputtext, "Ä‡") <> 0 Then Inputtext = Replace(Inputtext, "Ä‡", "æ")
            ' The "?" in these search strings is an ordinary character, since InStr and Replace
            ' use no wildcards.
            If InStr(Inputtext, "Ä?") <> 0 Then Inputtext = Replace(Inputtext, "Ä?", "è")
            If InStr(Inputtext, "Â¶") <> 0 Then Inputtext = Replace(Inputtext, "Â¶", "¶")
            If InStr(Inputtext, "Â»") <> 0 Then Inputtext = Replace(Inputtext, "Â»", "»")
            If InStr(Inputtext, "Ë™") <> 0 Then Inputtext = Replace(Inputtext, "Ë™", "ÿ")
            If InStr(Inputtext, "Ë›") <> 0 Then Inputtext = Replace(Inputtext, "Ë›", "²")
            If InStr(Inputtext, "Ë?") <> 0 Then Inputtext = Replace(Inputtext, "Ë?", "½")
            If InStr(Inputtext, "â€™") <> 0 Then Inputtext = Replace(Inputtext, "â€™", "’")
            If InStr(Inputtext, "Ä¼") <> 0 Then Inputtext = Replace(Inputtext, "Ä¼", "¼")
            If InStr(Inputtext, "Ä¾") <> 0 Then Inputtext = Replace(Inputtext, "Ä¾", "¾")
            If InStr(Inputtext, "Å?") <> 0 Then Inputtext = Replace(Inputtext, "Å?", "£")
            If InStr(Inputtext, "â€ž") <> 0 Then Inputtext = Replace(Inputtext, "â€ž", "„")
            If InStr(Inputtext, "â€¢") <> 0 Then Inputtext = Replace(Inputtext, "â€¢", "•")
            If InStr(Inputtext, "â€°") <> 0 Then Inputtext = Replace(Inputtext, "â€°", "‰")
            If InStr(Inputtext, "â€¹") <> 0 Then Inputtext = Replace(Inputtext, "â€¹", "‹")
            If InStr(Inputtext, "â€º") <> 0 Then Inputtext = Replace(Inputtext, "â€º", "›")
            If InStr(Inputtext, "Ã¢") <> 0 Then Inputtext = Replace(Inputtext, "Ã¢", "â")
            If InStr(Inputtext, "Å•") <> 0 Then Inputtext = Replace(Inputtext, "Å•", "à")
            If InStr(Inputtext, "Å~") <> 0 Then Inputtext = Replace(Inputtext, "Å~", "Ø")
            If InStr(Inputtext, "â„¢") <> 0 Then Inputtext = Replace(Inputtext, "â„¢", "™")
            If InStr(Inputtext, "Å™") <> 0 Then Inputtext = Replace(Inputtext, "Å™", "ø")
            If InStr(Inputtext, "Ã©") <> 0 Then Inputtext = Replace(Inputtext, "Ã©", "é")
            If InStr(Inputtext, "Åš") <> 0 Then Inputtext = Replace(Inputtext, "Åš", "Œ")
            If InStr(Inputtext, "Ã«") <> 0 Then Inputtext = Replace(Inputtext, "Ã«", "ë")
            If InStr(Inputtext, "Å›") <> 0 Then Inputtext = Replace(Inputtext, "Å›", "œ")
            If InStr(Inputtext, "Åž") <> 0 Then Inputtext = Replace(Inputtext, "Åž", "ª")
            If InStr(Inputtext, "ÅŸ") <> 0 Then Inputtext = Replace(Inputtext, "ÅŸ", "º")
            If InStr(Inputtext, "Ã³") <> 0 Then Inputtext = Replace(Inputtext, "Ã³", "ó")
            ' A "Å" followed by a non-breaking space is the wrongly decoded form of "Š"; a "Å"
            ' on its own is left as it is.
            If InStr(Inputtext, "Å" & ChrW(160), CompareMethod.Binary) <> 0 Then Inputtext = Replace(Inputtext, "Å" & ChrW(160), "Š", , , CompareMethod.Binary)
            ' Here the pair is deleted outright rather than mapped to another character.
            If InStr(Inputtext, "Â" & ChrW(160)) <> 0 Then Inputtext = Replace(Inputtext, "Â" & ChrW(160), "")
            If InStr(Inputtext, "â˜Ž") <> 0 Then Inputtext = Replace(Inputtext, "â˜Ž", "")

        Catch ex As Exception

            ' Logging does not stop the method. Inputtext keeps the replacements made before the
            ' failure, and that partial result is returned.
            altatecClass.altatecWriteLine("ReplaceUNIXEncodedChars | " & altatecClass.getErr(ex), "drot", 15000, True, 0, "", "", "ReplaceUNIXEncodedChars", False, True, False, "", "", 0)

        End Try

        Return Inputtext

    End Function

    ''' <summary>
    ''' No return type is declared, so the function returns Object; the value is always the String
    ''' built in sVerzeichnis.
    ''' </summary>
    Public Shared Function getEmailVerzeichnis(sKorrNo As Long, In_Out As String, sUser As String)

        Dim sVerzeichnis As String = ""

        Try

            ' Each level is passed to DirExists with True before the next segment is appended. The
            ' segments are joined without adding separators, so the home path must already end in
            ' a backslash.
            sVerzeichnis = altatecClass.getUserHome(sUser)
            altatecClass.DirExists(sVerzeichnis, True)

            sVerzeichnis = sVerzeichnis & "Email\"
            altatecClass.DirExists(sVerzeichnis, True)

            ' Only "OUT", in any case, selects the OUT folder. Any other value, including an empty
            ' one, falls through to IN.
            If UCase(In_Out) = "OUT" Then
                sVerzeichnis &= "OUT\"
            Else
                sVerzeichnis &= "IN\"
            End If
            altatecClass.DirExists(sVerzeichnis, True)

            ' Format pads the month to two digits, so month 3 gives "_03". The full path then
            ' reads home + "Email\IN\<year>_03\<sKorrNo>\".
            sVerzeichnis &= Year(Now) & "_" & Format(Month(Now), "00") & "\"
            altatecClass.DirExists(sVerzeichnis, True)

            ' The Long is converted to its decimal text, giving one folder per number inside the
            ' month folder.
            sVerzeichnis &= sKorrNo & "\"
            altatecClass.DirExists(sVerzeichnis, True)

        Catch ex As Exception
            ' After a failure the method returns the path built up to that point, which is "" if
            ' getUserHome itself threw.
            altatecClass.altatecWriteLine("getEmailverzeichnis | " & altatecClass.getErr(ex), "drot", 15000, True, 0, "", "", "getEmailverzeichnis", False, True, False, "", "", 0)
        End Try

        Return sVerzeichnis

    End Function

End Class
