' Wraps a row of s_user holding the user's login and contact settings, and implements ICredentials
' through Password. Getters convert the cell directly to the property type inside Try, so a failed
' read or conversion, such as from a database null, returns a fallback instead of throwing.
' Password and SMSKennwort pass the stored text through Entschlüsseln. Update reads the current
' property values back, re-encrypts the password with Verschlüsseln, escapes each text through
' SqlText and writes the row keyed by Nummer with SQLExecute.
Imports MySql.Data.MySqlClient

''' <summary>
''' Loginberechtigung und Einstellungen des Anwenders
''' </summary>
Public Class S_userEntity
    Inherits EntityBase
    Implements ICredentials

    Public ReadOnly Property Nummer As String
        Get
            Try
                ' The Object cell is converted implicitly to String; when the read or the
                ' conversion throws, the Catch returns String.Empty.
                Return Row("Nummer")
            Catch
                Return String.Empty
            End Try
        End Get
    End Property

    Public ReadOnly Property Username As String
        Get
            Try
                Return Row("Username")
            Catch
                Return String.Empty
            End Try
        End Get
    End Property

    Public ReadOnly Property SMSAntwort As String
        Get
            Try
                Return Row("SMSAntwort")
            Catch
                Return String.Empty
            End Try
        End Get
    End Property

    Public ReadOnly Property SMSUsername As String
        Get
            Try
                Return Row("SMSUsername")
            Catch
                Return String.Empty
            End Try
        End Get
    End Property

    Public ReadOnly Property SMSKennwort As String
        Get
            Try
                ' The stored value goes through Entschlüsseln before being returned; if either the
                ' read or that call throws, the result is empty.
                Return Entschlüsseln(Row("SMSKennwort"))
            Catch
                Return String.Empty
            End Try
        End Get
    End Property

    Public ReadOnly Property Abteilung As String
        Get
            Try
                Return Row("Abteilung")
            Catch
                Return String.Empty
            End Try
        End Get
    End Property

    Public Property Password As String Implements ICredentials.Password
        Get
            Try
                ' Update relies on this getter to obtain the plain text that it re-encrypts before
                ' writing.
                Return Entschlüsseln(Row("Passwort"))
            Catch
                Return String.Empty
            End Try
        End Get
        Set(value As String)
        End Set
    End Property

    Public ReadOnly Property Anrede As String
        Get
            Try
                Return Row("Anrede")
            Catch
                Return String.Empty
            End Try
        End Get
    End Property

    Public ReadOnly Property Telefon As String
        Get
            Try
                Return Row("Telefon")
            Catch
                Return String.Empty
            End Try
        End Get
    End Property

    Public ReadOnly Property Telefax As String
        Get
            Try
                Return Row("Telefax")
            Catch
                Return String.Empty
            End Try
        End Get
    End Property

    Public ReadOnly Property EMail As String
        Get
            Try
                Return Row("UserEMail")
            Catch
                Return String.Empty
            End Try
        End Get
    End Property

    Public ReadOnly Property Mobil As String
        Get
            Try
                Return Row("Mobil")
            Catch
                Return String.Empty
            End Try
        End Get
    End Property

    Public ReadOnly Property Unterschrift As String
        Get
            Try
                Return Row("Unterschrift")
            Catch
                Return String.Empty
            End Try
        End Get
    End Property

    Public ReadOnly Property S1 As String
        Get
            Try
                Return Row("S1")
            Catch
                Return String.Empty
            End Try
        End Get
    End Property

    Public ReadOnly Property S3 As String
        Get
            Try
                Return Row("S3")
            Catch
                Return String.Empty
            End Try
        End Get
    End Property

    Public ReadOnly Property SicherheitsStufe As Integer
        Get
            Try
                ' The cell is converted implicitly to Integer; if the read or conversion fails, 10
                ' is returned.
                Return Row("SicherheitsStufe")
            Catch
                Return 10
            End Try
        End Get
    End Property

    Public ReadOnly Property SSicherheitsstufe As Integer
        Get
            Try
                ' A failed read or conversion returns 1, a different fallback from the one
                ' SicherheitsStufe uses.
                Return Row("SSicherheitsstufe")
            Catch
                Return 1
            End Try
        End Get
    End Property

    Public ReadOnly Property NurVtrAdressenJN As Boolean
        Get
            Try
                ' Only the text "false" in any case gives False; "True", "0" or an empty string
                ' all give True. If the read or ToLower throws, the Catch yields False.
                If Row("NurVtrAdressenJN").ToLower = "false" Then Return False Else Return True
            Catch
                Return False
            End Try
        End Get
    End Property

    Public ReadOnly Property Recht18 As Boolean
        Get
            Try
                ' Same rule as NurVtrAdressenJN: anything but "false" gives True, and an exception
                ' gives False.
                If Row("Recht18").ToLower = "false" Then Return False Else Return True
            Catch
                Return False
            End Try
        End Get
    End Property

    Public Sub Update()
        ' Every value comes from the getters above, so this writes back what the row currently
        ' holds, including empty fallbacks for unreadable cells. The password is decrypted by its
        ' getter and re-encrypted before storing. Text values sit inside single quotes after
        ' escaping, while Nummer is appended unquoted to the WHERE clause.
        SQLExecute("UPDATE s_user SET Username='" & SqlText(Username) & "', Unterschrift='" & SqlText(Unterschrift) & "', Passwort='" & SqlText(Verschlüsseln(Password)) & "', Anrede='" & SqlText(Anrede) & "',Telefon='" & SqlText(Telefon) & "',Telefax='" & SqlText(Telefax) & "',UserEMail='" & SqlText(EMail) & "',Mobil='" & SqlText(Mobil) & "' WHERE Nummer=" & Nummer & ";")
    End Sub

    Private Shared Function SqlText(value As String) As String
        ' Maps Nothing to an empty literal so the concatenation in Update has a value for every
        ' column.
        If value Is Nothing Then Return String.Empty
        ' EscapeString escapes quotes and other special characters so the value fits inside a
        ' single-quoted MySQL literal.
        Return MySqlHelper.EscapeString(value)
    End Function

    Sub New()

    End Sub

    Sub New(row As DataRow)
        MyBase.New(row)
    End Sub

    Public Overrides Function ToString() As String
        ' Returns Nummer, or an empty string when it cannot be read.
        Return Nummer
    End Function

    Public Overrides ReadOnly Property PrimaryKeyValue As String
        Get
            ' This is the key column name that the WHERE clause in Update also uses.
            Return "Nummer"
        End Get
    End Property

    Public Overrides ReadOnly Property Tablename As Modules
        Get
            Return Modules.s_user
        End Get
    End Property

End Class
