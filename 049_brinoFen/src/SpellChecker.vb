' Passes text to an external program through registry values and reads the processed text back.
' GetSpellCheckedText stores the text and a 1/0 HTML flag, then starts one of two executables
' chosen by useHTML. It then reads the same key, with the original text passed as default. On an
' exception it shows the error and returns an empty string. Result reads 'ResultPN', with '-1' as
' default.
Imports System.Windows
Imports brinoFen.altatecClass

Public Class SpellChecker

    Public Shared ReadOnly Property Result As String
        Get
            Return altatecClass.getREG("ResultPN", "-1")
        End Get
    End Property

    Shared Function GetSpellCheckedText(text As String, Optional useHTML As Boolean = True) As String

        Dim returnvalue = ""

        Try
            altatecClass.WriteReg("ABCRechtschreibung", text)
            altatecClass.WriteReg("ABCRechtschreibungHTMLJN", CStr(If(useHTML, 1, 0)))

            If useHTML Then
                altatecClass.Shell3("RenleFen.exe", "", "", "ThunderRT6FormDC", True, ProcessWindowStyle.Normal, True)
            Else
                altatecClass.Shell3("AlbeBex.exe", "", "", "ThunderRT6FormDC", True, ProcessWindowStyle.Normal, True)
            End If

            returnvalue = altatecClass.getREG("ABCRechtschreibung", text)
        Catch ex As Exception
            altatecClass.MsgBox2(altatecClass.getErr(ex), MessageBoxButton.OK, "GetSpellCheckedText", MessageBoxImage.Asterisk, MessageBoxOptions.None)
        End Try

        Return returnvalue

    End Function

End Class
