' Maps rows of the MySQL table tkb_pdf to bindable objects and writes them back. Each property
' setter stores its value and raises a change notification through the inherited
' NotifyPropertyChanged. Gettkb_pdf builds a SELECT from a caller-supplied column list and WHERE
' text, then creates and fills one new object per row. Update chooses between INSERT and UPDATE by
' first checking whether a row with the current id exists, and draws a new id from the database
' counter when id is still -1. Delete removes the row with the current id, and both write methods
' turn the result of ExecuteNonQuery into a Boolean.
Imports altatec.Database
Imports System.Collections.ObjectModel
Imports MySql.Data.MySqlClient

Public Class tkb_pdf
    Inherits altatec.MVVM.EntitieBase
    Public Sub New()

    End Sub
    ''' <summary>
    ''' Assigns the backing fields directly, so unlike the property setters this constructor raises
    ''' no change notifications.
    ''' </summary>
    Public Sub New( ByVal id As Long,  ByVal bin_data As String, ByVal filename As String, ByVal filesize As String, ByVal filetype As String, ByVal web_id As Long, ByVal tstamp As DateTime      )
		_id = id
		_bin_data = bin_data
		_filename = filename
		_filesize = filesize
		_filetype = filetype
		_WEB_ID = web_id
		_TStamp = tstamp
	End Sub


    ''' <summary>
    ''' -1 marks an object that has no key yet; Update replaces it with a counter value before
    ''' inserting.
    ''' </summary>
    Private _id As Long = -1

    Public Property id() As Long

        Get
            Return _id
        End Get
        Set
            _id = Value
            NotifyPropertyChanged("id")
        End Set

    End Property
    ''' <summary>
    ''' The content is kept as text: reading calls ToString on the column value, and Update writes
    ''' it back as an escaped, quoted literal.
    ''' </summary>
    Private _bin_data As String

    Public Property bin_data() As String

        Get
            Return _bin_data
        End Get
        Set
            _bin_data = Value
            NotifyPropertyChanged("bin_data")
        End Set

    End Property
    Private _filename As String

    Public Property filename() As String

        Get
            Return _filename
        End Get
        Set
            _filename = Value
            NotifyPropertyChanged("filename")
        End Set

    End Property
    Private _filesize As String

    Public Property filesize() As String

        Get
            Return _filesize
        End Get
        Set
            _filesize = Value
            NotifyPropertyChanged("filesize")
        End Set

    End Property
    Private _filetype As String

    Public Property filetype() As String

        Get
            Return _filetype
        End Get
        Set
            _filetype = Value
            NotifyPropertyChanged("filetype")
        End Set

    End Property
    Private _WEB_ID As Long

    Public Property WEB_ID() As Long

        Get
            Return _WEB_ID
        End Get
        Set
            _WEB_ID = Value
            NotifyPropertyChanged("WEB_ID")
        End Set

    End Property
    ''' <summary>
    ''' Filled when reading, but neither the INSERT nor the UPDATE in Update writes this column.
    ''' </summary>
    Private _TStamp As DateTime

    Public Property TStamp() As DateTime

        Get
            Return _TStamp
        End Get
        Set
            _TStamp = Value
            NotifyPropertyChanged("TStamp")
        End Set

    End Property

    ''' <summary>
    ''' Returns a new collection holding one new tkb_pdf per result row; the instance the method is
    ''' called on is not filled. WhereBediengung goes into the statement verbatim, so it must be a
    ''' valid SQL condition. An empty or Nothing condition gives no WHERE clause, because VB's
    ''' string = treats Nothing as empty. A query with no rows returns an empty collection, not
    ''' Nothing.
    ''' </summary>
    Public Function Gettkb_pdf(sFelder As String, WhereBediengung As String, Datenbank As altatec.Database.Database) As ObservableCollection(Of tkb_pdf)

        Dim Liste As New ObservableCollection(Of tkb_pdf)

        Init(Nothing)

        Dim SQLString As String = String.Empty

        Dim Felder() As String
        ' Normalises the list for the matching below by uppercasing it and stripping the table
        ' prefix, e.g. "tkb_pdf.id, filename" becomes "ID" and " FILENAME", which are trimmed
        ' later; the SQL text itself still uses sFelder unchanged.
        Felder = Split(sFelder.ToUpper().Replace("TKB_PDF.", ""), ",")

        ' Only the exact string "*" takes the all-columns path; "tkb_pdf.*" goes to the list path,
        ' where its entry "*" matches no case, so every object keeps its default values.
        If (sFelder = "*") Then
            If (WhereBediengung = String.Empty) Then
                SQLString = "SELECT * FROM tkb_pdf;"
            Else
                SQLString = String.Format("SELECT * FROM tkb_pdf WHERE {0}; ", WhereBediengung)
            End If
        Else
                If (WhereBediengung = String.Empty) Then
                SQLString = String.Format("SELECT {0} FROM tkb_pdf;", sFelder)
            Else
                SQLString = String.Format("SELECT {0} FROM tkb_pdf WHERE {1}; ", sFelder, WhereBediengung)
            End If
        End If

            If (WhereBediengung = String.Empty) Then
                SQLString = String.Format("SELECT {0} FROM tkb_pdf;", sFelder)
            Else
                SQLString = String.Format("SELECT {0} FROM tkb_pdf WHERE {1}; ", sFelder, WhereBediengung)
            End If


        ' Using disposes the container even when reading throws.
        Using rdr As DisposableContainer = altatec.Database.MySql.GetContainer(SQLString, Datenbank)

            If rdr.Reader.HasRows Then

                While rdr.Reader.Read

                    Dim NeuerEintrag As New tkb_pdf


                    ' This branch depends on the table's column order (id, bin_data, filename,
                    ' filesize, filetype, WEB_ID, TStamp): it tests for null by position but reads
                    ' by name, so a reordered table would test one column and read another.
                    If (sFelder = "*") Then
                        If rdr.Reader.IsDBNull(0) = False Then
                                ' The Object from the reader is converted to Long implicitly; a
                                ' null column is skipped, so id keeps -1.
                                NeuerEintrag.id = rdr.Reader("id")
                            End If

                        If rdr.Reader.IsDBNull(1) = False Then
                                NeuerEintrag.bin_data = rdr.Reader("bin_data").ToString()
                            End If

                        If rdr.Reader.IsDBNull(2) = False Then
                                NeuerEintrag.filename = rdr.Reader("filename").ToString()
                            End If

                        If rdr.Reader.IsDBNull(3) = False Then
                                NeuerEintrag.filesize = rdr.Reader("filesize").ToString()
                            End If

                        If rdr.Reader.IsDBNull(4) = False Then
                                NeuerEintrag.filetype = rdr.Reader("filetype").ToString()
                            End If

                        If rdr.Reader.IsDBNull(5) = False Then
                                NeuerEintrag.WEB_ID = rdr.Reader("WEB_ID")
                            End If

                        If rdr.Reader.IsDBNull(6) = False Then
                                NeuerEintrag.TStamp = rdr.Reader.GetDateTime("TStamp")
                            End If

                    Else
                        ' Only the listed columns are read, each by name. Entries not in the Case
                        ' list are ignored, including aliased ones such as "id AS x".
                        For Each Feldname In Felder
                            Select Case Feldname.Trim()
                                Case "ID"
                                    If rdr.Reader.IsDBNull(rdr.Reader.GetOrdinal("id")) = False Then
                                        NeuerEintrag.id = rdr.Reader("id")
                                    End If
                                    Continue For
                                Case "BIN_DATA"
                                    If rdr.Reader.IsDBNull(rdr.Reader.GetOrdinal("bin_data")) = False Then
                                        NeuerEintrag.bin_data = rdr.Reader("bin_data").ToString()
                                    End If
                                    Continue For
                                Case "FILENAME"
                                    If rdr.Reader.IsDBNull(rdr.Reader.GetOrdinal("filename")) = False Then
                                        NeuerEintrag.filename = rdr.Reader("filename").ToString()
                                    End If
                                    Continue For
                                Case "FILESIZE"
                                    If rdr.Reader.IsDBNull(rdr.Reader.GetOrdinal("filesize")) = False Then
                                        NeuerEintrag.filesize = rdr.Reader("filesize").ToString()
                                    End If
                                    Continue For
                                Case "FILETYPE"
                                    If rdr.Reader.IsDBNull(rdr.Reader.GetOrdinal("filetype")) = False Then
                                        NeuerEintrag.filetype = rdr.Reader("filetype").ToString()
                                    End If
                                    Continue For
                                Case "WEB_ID"
                                    If rdr.Reader.IsDBNull(rdr.Reader.GetOrdinal("WEB_ID")) = False Then
                                        NeuerEintrag.WEB_ID = rdr.Reader("WEB_ID")
                                    End If
                                    Continue For
                                Case "TSTAMP"
                                    If rdr.Reader.IsDBNull(rdr.Reader.GetOrdinal("TStamp")) = False Then
                                        NeuerEintrag.TStamp = rdr.Reader.GetDateTime("TStamp")
                                    End If
                            End Select
                        Next
                    End If
                    ' Each entry gets the connection it was read from through its inherited
                    ' Database property.
                    NeuerEintrag.Database = Datenbank
                    Liste.Add(NeuerEintrag)
                End While
            End If
        End Using
        Return Liste
    End Function

        ''' <summary>
        ''' With AnlegenWennNeu True and no row for id, this inserts. In every other case it issues
        ''' an UPDATE keyed on id, which changes nothing when no such row exists. Strings are placed
        ''' in quotes after passing through SqlText, and numbers are inserted in their VB string
        ''' form.
        ''' </summary>
        Public Function Update(AnlegenWennNeu As Boolean, Datenbank As altatec.Database.Database) As Boolean
            Dim bExists = altatec.Database.MySql.existsRecord("tkb_pdf", "id", id, Datenbank)
            Dim strSQL As String = String.Empty
            If bExists = False And AnlegenWennNeu Then
                If id = -1 Then

                    ' When Datenbank is Nothing, a new Database object is created just to fetch
                    ' the counter value.
                    id = If(Datenbank, New altatec.Database.Database).ZählerID("")
                End If
                strSQL = "INSERT INTO tkb_pdf(id, bin_data, filename, filesize, filetype, WEB_ID) VALUES (" & id & ", '" & SqlText(bin_data) & "', '" & SqlText(filename) & "', '" & SqlText(filesize) & "', '" & SqlText(filetype) & "', " & WEB_ID & ");"
            Else
                strSQL = "UPDATE tkb_pdf SET id = " & id & ", bin_data = '" & SqlText(bin_data) & "', filename = '" & SqlText(filename) & "', filesize = '" & SqlText(filesize) & "', filetype = '" & SqlText(filetype) & "', WEB_ID = " & WEB_ID & " WHERE id = " & id & ";"
            End If

            ' Convert.ToBoolean turns a numeric 0 into False and any other number into True, e.g.
            ' one affected row gives True.
            Return Convert.ToBoolean(altatec.Database.MySql.ExecuteNonQuery(strSQL, Datenbank))
        End Function

        ''' <summary>
        ''' Maps Nothing to an empty string, so a missing value is stored as '' rather than NULL.
        ''' All other values are escaped with MySqlHelper.EscapeString so that quotes inside the
        ''' value stay part of the literal.
        ''' </summary>
        Private Shared Function SqlText(Wert As String) As String
            If Wert Is Nothing Then Return String.Empty
            Return MySqlHelper.EscapeString(Wert)
        End Function

        ''' <summary>
        ''' Deletes by the current id, so an object still at -1 targets id -1; the result is
        ''' converted to Boolean the same way as in Update.
        ''' </summary>
        Public Function Delete(Datenbank As altatec.Database.Database) As Boolean
            Return Convert.ToBoolean(altatec.Database.MySql.ExecuteNonQuery("DELETE FROM tkb_pdf WHERE id = " & id, Datenbank))
        End Function

    End Class
