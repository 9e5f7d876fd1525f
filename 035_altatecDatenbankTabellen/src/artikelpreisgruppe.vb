Imports altatec.controls
Imports altatec.MVVM
Imports System.Collections.ObjectModel
Imports altatec.Database
Imports altatec.Options
Imports altatec.Database.MySql

''' <summary>
''' Represents one row of the artikelpreisgruppe table and moves it between the database and
''' bindable objects. Getartikelpreisgruppe runs a SELECT for the requested columns and condition,
''' and turns each result row into a new instance. Update and Delete then write an instance back,
''' using Nummer as the key. Property setters raise change notifications so bound views follow
''' edits. A Nummer of -1 marks a record not yet stored, and Update replaces it with a new counter
''' value before inserting.
''' </summary>
Public Class artikelpreisgruppe
    Inherits EntitieBase

#Region "Eigenschaften"
    ''' <summary>
    ''' Update tests for -1 before inserting; a record still holding -1 has never been loaded or
    ''' saved.
    ''' </summary>
    private _Nummer as long = -1 
	private _ArtikelNrummer as long 
	private _Preisgruppe as string 
	private _VK as string 
	''' <summary>
	''' TStamp is filled when reading, but neither the INSERT nor the UPDATE in this class writes
	''' it.
	''' </summary>
	private _TStamp as datetime 

#End Region

#Region "Eigenschaftsdeklarationen"
    Public Property Nummer() as long
        Set(ByVal value as long)
            _Nummer = value
            NotifyPropertyChanged("Nummer")
        End Set
        Get
            Return _Nummer
        End Get
    End Property
	Public Property ArtikelNrummer() as long
        Set(ByVal value as long)
            _ArtikelNrummer = value
            NotifyPropertyChanged("ArtikelNrummer")
        End Set
        Get
            Return _ArtikelNrummer
        End Get
    End Property
	Public Property Preisgruppe() as string
        Set(ByVal value as string)
            _Preisgruppe = value
            NotifyPropertyChanged("Preisgruppe")
        End Set
        Get
            Return _Preisgruppe
        End Get
    End Property
	Public Property VK() as string
        Set(ByVal value as string)
            _VK = value
            NotifyPropertyChanged("VK")
        End Set
        Get
            Return _VK
        End Get
    End Property
	Public Property TStamp() as datetime
        Set(ByVal value as datetime)
            _TStamp = value
            NotifyPropertyChanged("TStamp")
        End Set
        Get
            Return _TStamp
        End Get
    End Property

#End Region

#Region "Konstruktoren"
    Sub New
    End Sub
    ''' <summary>
    ''' Assigns the backing fields directly, so no change notifications fire during construction.
    ''' </summary>
    Sub New(ByVal nummer As Long, ByVal artikelnrummer As Long, ByVal preisgruppe as string,  ByVal vk As string,  ByVal tstamp As Date )
        _Nummer = nummer
		_ArtikelNrummer = artikelnrummer
		_Preisgruppe = preisgruppe
		_VK = vk
		_TStamp = tstamp
    End Sub
#End Region

#Region "Methoden"

    ''' <summary>
    ''' sFelder is "*" or a comma list of column names, each optionally prefixed
    ''' "artikelpreisgruppe."; WhereBediengung is inserted as-is after WHERE, and an empty string
    ''' means no filter. With no matching rows an empty collection is returned.
    ''' </summary>
    Function Getartikelpreisgruppe(sFelder as String, WhereBediengung As String, Datenbank as Database.Database) as ObservableCollection(Of artikelpreisgruppe)
        dim rList as New ObservableCollection(Of artikelpreisgruppe)
        altatecClient.Init(Nothing)

        dim statement as String = String.Empty
        ' Uppercasing before removing the prefix lets it match in any case, e.g.
        ' "artikelpreisgruppe.Nummer, vk" gives "NUMMER" and " VK", whose leading space is removed
        ' by Trim in the Select Case.
        dim felder as string() = Split(sFelder.ToUpper.Replace("ARTIKELPREISGRUPPE.",""),",")
        If sFelder = "*" Then
            If WhereBediengung = String.Empty Then 
                statement = "SELECT * FROM artikelpreisgruppe;"
            Else 
                statement = String.Format("SELECT * FROM artikelpreisgruppe WHERE {0}; ", WhereBediengung)
            End If 
        Else 
            If WhereBediengung = String.Empty Then 
                statement = String.Format("SELECT {0} FROM artikelpreisgruppe;", sFelder)
            Else 
                statement = String.Format("SELECT {0} FROM artikelpreisgruppe WHERE {1}; ", sFelder, WhereBediengung)
            End If 
        End If
        ' The statement sent to the database is the one formed here, and for "*" it equals the
        ' text above; e.g. sFelder "Nummer,VK" with condition "VK > 0" gives "SELECT Nummer,VK
        ' FROM artikelpreisgruppe WHERE VK > 0; ".
        If WhereBediengung = String.Empty Then 
            statement = String.Format("SELECT {0} FROM artikelpreisgruppe;", sFelder)
        Else 
            statement = String.Format("SELECT {0} FROM artikelpreisgruppe WHERE {1}; ", sFelder, WhereBediengung)
        End If
        
        
        Using container as DisposableContainer = GetContainer(statement, datenbank)
            If container.Reader.HasRows Then
                Do While container.Reader.Read()
                dim neu as new artikelpreisgruppe
        If sFelder = "*" Then 
            
			' For "*" each column is checked for NULL by position 0 to 4 but read by name, so the
			' table's column order must be Nummer, ArtikelNrummer, Preisgruppe, VK, TStamp.
			If container.Reader.IsDBNull(0) = false Then neu.Nummer = CLng(container.Reader("Nummer"))
			If container.Reader.IsDBNull(1) = false Then neu.ArtikelNrummer = CLng(container.Reader("ArtikelNrummer"))
			If container.Reader.IsDBNull(2) = false Then neu.Preisgruppe = container.Reader("Preisgruppe").ToString
			If container.Reader.IsDBNull(3) = false Then neu.VK = container.Reader("VK").ToString
			If container.Reader.IsDBNull(4) = false Then neu.TStamp = container.Reader.GetDateTime("TStamp")
			
        Else 
            ' Only listed columns are copied and unknown names are ignored; unlisted or NULL
            ' columns keep their defaults (Nummer -1, strings Nothing, TStamp the minimum Date).
            For Each feld As string In felder 
                
                Select Case feld.Trim 
                    
                    Case "NUMMER"
						If container.Reader.IsDBNull(container.Reader.GetOrdinal("Nummer")) = false Then neu.Nummer = CLng(container.Reader("Nummer"))
                    Case "ARTIKELNRUMMER"
						If container.Reader.IsDBNull(container.Reader.GetOrdinal("ArtikelNrummer")) = false Then neu.ArtikelNrummer = CLng(container.Reader("ArtikelNrummer"))
                    Case "PREISGRUPPE"
						If container.Reader.IsDBNull(container.Reader.GetOrdinal("Preisgruppe")) = false Then neu.Preisgruppe = container.Reader("Preisgruppe").ToString
                    Case "VK"
						If container.Reader.IsDBNull(container.Reader.GetOrdinal("VK")) = false Then neu.VK = container.Reader("VK").ToString
                    Case "TSTAMP"
						If container.Reader.IsDBNull(container.Reader.GetOrdinal("TStamp")) = false Then neu.TStamp = container.Reader.GetDateTime("TStamp")
                End Select
            Next 
        End If 
                ' Each instance keeps the database it was read from in the inherited database
                ' member.
                neu.database = datenbank
                rList.Add(neu)
                Loop 
            End If 
        End Using 
        
        Return rList 
    End Function 
    ''' <summary>
    ''' existsRecord looks the row up by Nummer. A missing row with AnlegenWennNeu True is inserted;
    ''' every other case runs an UPDATE keyed on Nummer, which changes nothing if the row is absent.
    ''' </summary>
    Function Update(AnlegenWennNeu As Boolean, Datenbank as Database.Database) As Boolean 
        dim vorhanden as boolean = existsRecord("artikelpreisgruppe", "Nummer", Nummer, Datenbank)
        dim statement as String = String.empty 
        If vorhanden = False And AnlegenWennNeu Then 
            ' When Datenbank is Nothing, a new Database instance supplies the counter value;
            ' assigning Nummer through the property raises a change notification.
            If Nummer = -1 Then Nummer = If(Datenbank, new Database.Database()).ZählerID("artikelpreisgruppe")
			statement = "INSERT INTO artikelpreisgruppe(Nummer, ArtikelNrummer, Preisgruppe, VK) " _ 
			& "VALUES (" & Nummer & ", " & ArtikelNrummer & ", '" & SqlText(Preisgruppe) & "', " _ 
			& "'" & SqlText(VK) & "');"
        Else 
            statement = "UPDATE artikelpreisgruppe SET Nummer = " & Nummer & ", ArtikelNrummer = " & ArtikelNrummer & ", Preisgruppe = '" & SqlText(Preisgruppe) & "', " _ 
			& "VK = '" & SqlText(VK) & "' WHERE Nummer = " & Nummer & ";"
        End If 
        
        ' Convert.ToBoolean makes any non-zero numeric result True, so an affected-row count of 0
        ' yields False.
        Update = Convert.ToBoolean(ExecuteNonQuery(statement, Datenbank))
    End Function 
    Function Delete(Datenbank as database.database) As Boolean 
        ' A record still at Nummer -1 produces "WHERE Nummer = -1".
        Delete = Convert.ToBoolean(ExecuteNonQuery("DELETE FROM artikelpreisgruppe WHERE Nummer = " & Nummer, Datenbank))
    End Function 
    ''' <summary>
    ''' Nothing or empty text becomes an empty string, written as ''. Other values are escaped by
    ''' MySqlHelper so quotes inside the text do not end the SQL string literal.
    ''' </summary>
    Private Shared Function SqlText(ByVal value As String) As String
        If String.IsNullOrEmpty(value) Then Return String.Empty
        Return Global.MySql.Data.MySqlClient.MySqlHelper.EscapeString(value)
    End Function
#End Region

End Class
