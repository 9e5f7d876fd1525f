Option Compare Text

Imports System.Reflection
Imports brinoFen.Common
Imports brinoFen.Database
Imports brinoFen.Entities
Imports Telerik.Windows.Controls
Imports System.Windows.Media.Imaging
Imports brinoFen.Database.Attributes

Namespace Entities

    ''' <summary>
    ''' Basisklasse für alle Entitäten
    ''' </summary>
    Public MustInherit Class EntityBase
        Inherits BindableBase
        Implements IEntity

#Region "Methods"

        ''' <summary>
        ''' Speichert die Entität und meldet das Ergebnis
        ''' </summary>
        Private Sub SaveEntity()

            ' A failed save throws instead of returning, so the command caller sees the failure.
            If ToDatabase() Then

                ' Subscribers are notified only after a successful save.
                RaiseEvent SaveCommandExecuted(Me)

                altatecClass.MsgBox2("'" & ToString() & "' wurde gespeichert!", MsgBoxStyle.Information,
                        "Information",
                        System.Windows.MessageBoxImage.Information, System.Windows.MessageBoxOptions.None)
            Else

                Throw New Exception(ToString() & " konnte nicht gespeichert werden")
            End If
        End Sub


#End Region

        ' -> Lokale Konstruktoren

#Region "Constructors"

        ''' <summary>
        ''' Kreiert eine leere Entität zur lokalen Initiierung der Werte
        ''' </summary>
        Public Sub New()
            ' A locally created entity starts Offline, so Insert accepts it and Update refuses it.
            WriteMode = EntityWriteMode.Offline
        End Sub

        ''' <summary>
        ''' Kreiert eine Entität von einer DataRow in der Datenbank.
        ''' </summary>
        ''' <param name="data">Entsprechende DataRow</param>
        Public Sub New(data As DataRow)
            ' Loading from a row copies every column and switches the entity to Online.
            ReloadRow(data)
        End Sub

#End Region ' Constructors

        ' -> Lokale Felder

#Region "Definitions"

        ''' <summary>
        ''' Command zum Speichern der Entität
        ''' </summary>
        Public ReadOnly Property SaveCommand As DelegateCommand
            Get
                ' Each read creates a new command instance.
                Return New DelegateCommand(AddressOf SaveEntity)
            End Get
        End Property

        Public Event SaveCommandExecuted As Action(Of EntityBase)

        Private _changed As Boolean = False

        ''' <summary>
        ''' Gibt an, ob dieses Objekt geändert wurde.
        ''' </summary>
        ''' <value><c>true</c> wenn geändert, sonst <c>false</c></value>
        Public Property Changed As Boolean
            Get
                Return _changed
            End Get
            Private Set(value As Boolean)
                _changed = value
            End Set
        End Property

        Private _writeMode As EntityWriteMode = EntityWriteMode.Online

        ''' <summary>
        ''' Gibt an, ob das Bearbeiten dieses Datensatzes auch Änderungen in der Datenbank zur Folge hat
        ''' oder nur an diesem Objekt hier persisitien
        ''' </summary>
        ''' <value><c>true</c> wenn online, sonst <c>false</c></value>
        Public Property WriteMode As EntityWriteMode
            Get
                Return _writeMode
            End Get
            Set(value As EntityWriteMode)

                _writeMode = value
                OnPropertyChanged("WriteMode")
            End Set
        End Property

        ''' <summary>
        ''' The keys are column names. Dictionary uses its default ordinal comparer, so Option
        ''' Compare Text does not make lookups case-insensitive.
        ''' </summary>
        Private _data As New Dictionary(Of String, Object)
        ''' <summary>
        ''' Container für die Werte des Objektes
        ''' </summary>
        ''' <value>The data.</value>
        Private Property Data As Dictionary(Of String, Object)
            Get
                Return _data
            End Get
            Set
                _data = Value
            End Set
        End Property

        Private _image As BitmapImage

        Protected ReadOnly Property ImageBaseDirectory As String
            Get
                ' Images live in an Images folder below the current user's Documents folder.
                Return System.IO.Path.Combine(Environment.GetFolderPath(Environment.SpecialFolder.MyDocuments), "Images")
            End Get
        End Property


        ''' <summary>
        ''' Bild des Datensatzes
        ''' </summary>
        ''' <value>The data.</value>
        Public Property Image As BitmapImage
            Get
                ' SetImage runs on every read while the image is still Nothing.
                If _image Is Nothing Then Call SetImage()

                Return _image
            End Get
            Protected Set(value As BitmapImage)
                _image = value
                OnPropertyChanged("Image")
            End Set
        End Property
        ''' <summary>
        ''' Bestimmt das Image 
        ''' </summary>
        Protected Overridable Sub SetImage()
        End Sub

        ''' <summary>
        ''' Indexer zum Lesen und Schreiben der Werte
        ''' </summary>
        ''' <param name="name">Feldname in der Tabelle auf die zugegriffen werden soll</param>
        ''' <returns>Wert des Feldes</returns>
        Default Public Property Item(name As String) As Object
            Get

                Return GetValue(Of Object)(name)
            End Get
            Set(value As Object)
                SetValue(name, value)
                ' PropertyChanged uses the field name, so bindings must refer to that name.
                OnPropertyChanged(name)
            End Set
        End Property

#End Region ' Definitions

        ' -> (Interface)-Methoden

#Region "Interface Methods"

        ''' <summary>
        ''' Ladet den Wert eines Feldes dieser Entität aus der Datenbank neu
        ''' </summary>
        Protected Function RefreshValue(Of T)(name As String) As T

            ' Only this one field is reloaded. If no row is found, it stays unchanged.
            Dim x = EntitySelection(Of UnknownEntity).GetSingleEntity(Me)

            If x IsNot Nothing Then

                Me(name) = x.GetDataContainer()(name)
            End If

            Return GetValue(Of T)(name)
        End Function


        ''' <summary>
        ''' Ladet alle Werte dieser Entität aus der Datenbank neu
        ''' </summary>
        Public Sub Refresh()

            ' Every field is reassigned through the indexer, and so through SetValue, whose write
            ' behaviour depends on the mode. The mode is held Offline for the loop and restored
            ' afterwards.
            Dim previousMode = WriteMode
            WriteMode = EntityWriteMode.Offline

            Dim x = EntitySelection(Of UnknownEntity).GetSingleEntity(Me)

            If x IsNot Nothing Then

                Dim values = x.GetDataContainer()

                ' Clearing first means every field is added fresh. Type conversion is skipped, and
                ' fields missing from the loaded row disappear.
                _data.Clear()

                For Each kvp In values

                    Me(kvp.Key) = kvp.Value
                    OnPropertyChanged(kvp.Key)
                Next

            End If

            ' After a reload the container matches the database row.
            Changed = False

            WriteMode = previousMode
        End Sub

        ''' <summary>
        ''' Gibt den Wert eines Feldes zurück
        ''' </summary>
        ''' <typeparam name="T">Gewünschter Typ des Feldinhaltes</typeparam>
        ''' <param name="name">Name des Feldes</param>
        ''' <returns>Wert des Feldes falls vorhanden, sonst Default(T)</returns>
        Protected Function GetValue(Of T)(name As String) As T

            Try

                Dim type As Type = GetType(T)


                If Data.ContainsKey(name) Then

                    If type Is GetType(Object) Then
                        Return DirectCast(Data(name), T)
                    End If

                    If type Is GetType(String) Then
                        If IsDBNull(Data(name)) Then
                            ' DBNull in a String field is returned as an empty string, never as
                            ' Nothing.
                            Return CType(Convert.ChangeType("", GetType(T)), T)
                        Else
                            Return DirectCast(Data(name), T)

                        End If
                    End If

                    Try
                        If Data(name) Is Nothing Then
                            Return Nothing
                        Else
                            If type Is GetType(Integer) Then

                                ' Convert.ToInt32 rounds a Double half to even, so 2.5 becomes 2.
                                ' A value that cannot be converted, such as DBNull, is caught
                                ' below and yields the default of T.
                                Return DirectCast(Convert.ChangeType(Convert.ToInt32(Data(name)), type), T)
                            End If
                            If type Is GetType(Long) Then
                                Return DirectCast(Convert.ChangeType(Convert.ToInt64(Data(name)), type), T)
                            End If
                            If type Is GetType(Double) Then
                                Return DirectCast(Convert.ChangeType(Convert.ToDouble(Data(name)), type), T)
                            End If

                        End If
                    Catch
                        Return Nothing
                    End Try

                    If type Is GetType(DateTime) Then
                        ' Parsing uses the current culture. Text that does not parse falls to the
                        ' outer Catch and yields the default DateTime.
                        Return DirectCast(Convert.ChangeType(DateTime.Parse(Data(name).ToString),
                                                             type), T)
                    End If

                    If type Is GetType(Boolean) Then
                        Return DirectCast(Convert.ChangeType(Convert.ToBoolean(Data(name)),
                                                             type), T)
                    End If

                    Return DirectCast(Data(name), T)

                Else
                    Select Case type

                        Case GetType(Integer), GetType(Long), GetType(Double)
                            ' A missing numeric field is stored as Int64 -1. -1 is also the
                            ' primary-key value that Exists() treats as not yet stored.
                            Data.Add(name, Convert.ToInt64(-1))
                            Return DirectCast(Convert.ChangeType(Data(name), type), T)
                    End Select


                    Return Nothing
                End If

            Catch
                Return Nothing
            End Try
        End Function

        ''' <summary>
        ''' Setzt einen Wert in die Datensatz
        ''' </summary>
        ''' <typeparam name="T">Datentyp des Wertes</typeparam>
        ''' <param name="name">Name des Feldes</param>
        ''' <param name="value">Wert der zu setzen ist</param>
        Protected Sub SetValue(Of T)(name As String, value As T)

            Dim db_value As Object = Nothing
            Dim my_value As Object = Nothing

            If Data.ContainsKey(name) Then

                db_value = Data(name)

                'Prüfen ob die Typen gleich sind oder der Wert NULL ist NULL kann alles sein
                If Data(name) Is Nothing OrElse IsDBNull(Data(name)) OrElse (value IsNot Nothing AndAlso Data(name).GetType() = value.GetType()) Then

                    my_value = value
                    Data(name) = value
                Else

                    Try
                        'Versuche die Werte in den Datentyp des Datenfeldes zu casten
                        my_value = Convert.ChangeType(value, Data(name).GetType())
                        Data(name) = Convert.ChangeType(value, Data(name).GetType())
                    Catch ex As Exception
                        Exit Sub
                    End Try
                End If
            Else

                ' A new key sets db_value to my_value, both Nothing, so adding a field sets
                ' Changed directly.
                Data.Add(name, value)
                db_value = my_value
                Me.Changed = True
            End If

            ' The enum's underlying value is compared directly. A mode with value 0 writes the
            ' whole entity through ToDatabase on every assignment; any other mode only records
            ' whether the value differs.
            If _writeMode <> 0 Then
                If (IsDBNull(db_value) Or IsDBNull(my_value)) Then
                    'At least one Value is DBNULL

                    If (IsDBNull(db_value)) Then
                        db_value = Nothing
                    End If

                    If (IsDBNull(my_value)) Then
                        my_value = Nothing
                    End If
                End If

                ' Late-bound comparison treats Nothing as the other operand's default, so
                ' replacing DBNull with 0 is not flagged. Because of Option Compare Text, a change
                ' that only alters letter case is not flagged either.
                If (db_value <> my_value) Then

                    Me.Changed = True
                End If
            Else
                ToDatabase()
            End If
        End Sub

        ''' <summary>
        ''' Gibt zurück ob ein Datensatz in der Datenbank existiert
        ''' </summary>
        ''' <returns><c>true</c> wenn der Datensatz existiert, sonst <c>false</c></returns>
        Public Function Exists() As Boolean

            ' Without a primary-key property the entity never counts as existing.
            Dim primaryKey = Me.GetPrimaryKey()

            If primaryKey IsNot Nothing Then

                ' -1 means not yet stored, which avoids a database lookup.
                If primaryKey.Value = -1 Then
                    Return False
                End If

                If EntitySelection(Of UnknownEntity).GetSingleEntity(Me) IsNot Nothing Then
                    Return True
                End If
            End If

            Return False
        End Function

        ''' <summary>
        ''' Gibt den Pfad als String des Entity zurück
        ''' </summary>
        ''' <returns></returns>
        Public Function DatabasePath() As String

            Dim primaryKey = Me.GetPrimaryKey()
            ' For example "Kunde/42", or "Kunde/N/A" when no primary-key property exists.
            Return Me.TableName() & "/" & If(primaryKey IsNot Nothing, primaryKey.Value.ToString(), "N/A")
        End Function

        ''' <summary>
        ''' Ladet Entity neu aus DataRow
        ''' </summary>
        ''' <param name="data">Die Daten</param>
        Public Sub ReloadRow(data As DataRow) Implements IEntity.ReloadRow
            For Each col As DataColumn In data.Table.Columns

                ' Existing keys are overwritten and missing keys are added.
                _data(col.ColumnName) = data(col.ColumnName)
            Next

            Changed = False
            WriteMode = EntityWriteMode.Online
        End Sub

        ''' <summary>
        ''' Ladet Entity neu aus Datencontainer
        ''' </summary>
        ''' <param name="data"></param>
        Public Sub ReloadRow(data As Dictionary(Of String, Object))

            If _data IsNot Nothing And data IsNot Nothing Then
                ' The caller's dictionary becomes the container itself, not a copy. Later changes
                ' on either side are shared. Nothing keeps the current values, and WriteMode is
                ' not touched.
                _data = data
            End If

            Changed = False
        End Sub

        ''' <summary>
        ''' Gibt eine Liste der zur Entität gehörenden gemappten Tabelle zurück
        ''' </summary>
        ''' <returns>Liste der Felder</returns>
        Public Function GetFields() As List(Of String) Implements IEntity.GetFields

            ' Only the first ColumnAttribute of each property is used. With an alias, Name
            ' "kd_name" and AliasName "Name" give "`kd_name` AS Name". Without an alias the name
            ' is returned as it stands. Properties without the attribute or with an empty result
            ' are dropped.
            Return (From prpty In [GetType]().GetProperties()
                    Select s = (Function()
                                    Dim attributes() = prpty.GetCustomAttributes(GetType(ColumnAttribute), False)
                                    If attributes.Length > 0 Then
                                        If Not String.IsNullOrEmpty(DirectCast(attributes(0), ColumnAttribute).AliasName) Then
                                            Return "`" & DirectCast(attributes(0), ColumnAttribute).Name & "` AS " &
                                                   DirectCast(attributes(0), ColumnAttribute).AliasName
                                        Else
                                            Return DirectCast(attributes(0), ColumnAttribute).Name
                                        End If
                                    Else
                                        Return ""
                                    End If
                                End Function)()
                    Where Not String.IsNullOrEmpty(s)
                    Select s).ToList()
        End Function

        ''' <summary>
        ''' Gibt eine Liste der zur Entität gehörenden gemappten Tabelle zurück
        ''' </summary>
        ''' <returns>Liste der Felder</returns>
        Public Function GetFieldsAsProperties() As List(Of PropertyInfo) Implements IEntity.GetFieldsAsProperties

            Dim props = [GetType]().GetProperties().Select(Function(prpty) prpty).ToList()

            Dim result As List(Of PropertyInfo)

            result = New List(Of PropertyInfo)()

            props.ForEach(Sub(p)
                              If p.GetCustomAttributes(GetType(ColumnAttribute), True).Length > 0 Then

                                  result.Add(p)
                              End If
                          End Sub)

            Return result
        End Function

        ''' <summary>
        ''' Gibt den Tabellennamen der zugehörigen Tabelle zurück
        ''' </summary>
        ''' <returns>Tabellennamen</returns>
        Public Function TableName() As String Implements IEntity.TableName

            ' The name comes from the first TableAttribute. The result is an empty string when the
            ' class has none.
            Dim attribute = Me.[GetType]().GetCustomAttributes(GetType(TableAttribute), True)
            If attribute Is Nothing Then
                Return ""
            ElseIf attribute IsNot Nothing AndAlso attribute.Count > 0 Then
                Return DirectCast(attribute, TableAttribute())(0).Name
            Else
                Return ""
            End If
        End Function

        ''' <summary>
        ''' Gibt die Primärschlüssel(spalte) des dazugehörigen Datensatzes zurück
        ''' </summary>
        ''' <returns>Primärschlüsselname und -wert</returns>
        Public Function GetPrimaryKey() As PrimaryKey(Of Integer) Implements IEntity.GetPrimaryKey

            ' The first property whose first ColumnAttribute is marked IsPrimaryKey wins.
            ' GetProperties has no guaranteed order, so only one property may be marked. A Nothing
            ' value converts to 0.
            For Each info In Me.[GetType]().GetProperties()

                Dim attributes =
                        info.GetCustomAttributes(GetType(ColumnAttribute), True)

                If attributes IsNot Nothing AndAlso attributes.Length > 0 _
                    AndAlso CType(attributes(0), ColumnAttribute).IsPrimaryKey Then

                    Return (New PrimaryKey(Of Integer)(CType(attributes(0), ColumnAttribute).Name,
                                                       Convert.ToInt32(info.GetValue(Me, Nothing))))
                End If
            Next

            Return Nothing
        End Function

        ''' <summary>
        ''' Gibt die Datencontainer zurück
        ''' </summary>
        ''' <returns></returns>
        Public Function GetDataContainer() As Dictionary(Of String, Object) Implements IEntity.GetDataContainer
            ' This is the live container. Changes made through it bypass SetValue, so Changed is
            ' not updated and nothing is written.
            Return Data
        End Function

        ''' <summary>
        ''' Speichert die Änderungen dieses Objektes in die Datenbank. Existiert der Datensatz noch nicht wird eine neue Row erstellt
        ''' </summary>
        ''' <returns><c>true</c> im Erfolgsfall, sonst <c>false</c></returns>
        Public Function ToDatabase() As Boolean

            Dim prevMode = WriteMode
            Dim result = False

            ' Update only runs Online with a key above 0, and Insert only runs Offline with a key
            ' of 0 or less. The mode is therefore forced to match the branch before each call.
            If Exists() Then

                WriteMode = EntityWriteMode.Online
                result = Update()
            Else

                WriteMode = EntityWriteMode.Offline
                result = Insert()
            End If

            If result Then
                ' Changed is cleared only after a successful write.
                Changed = False
            End If

            ' The mode is only restored when it differs, so no extra PropertyChanged is raised.
            If WriteMode <> prevMode Then
                WriteMode = prevMode
            End If

            Return result
        End Function

        ''' <summary>
        ''' Gibt der Update bzw. Insert Command als String zurück
        ''' </summary>
        ''' <returns>SQL Command</returns>
        Public Function ToSQL() As String

            If Exists() Then
                Return (New UpdateCommand(Me)).ToSQL()
            End If

            Return (New InsertCommand(Me)).ToSQL()
        End Function

#End Region ' Interface Methods

        ' -> DatabaseOperations

#Region "Data Operations"

        ''' <summary>
        ''' Fügt einen neuen Datensatz ein.
        ''' </summary>
        ''' <returns><c>true</c> im Erfolgsfall, sonst <c>false</c></returns>
        Public Function Insert() As Boolean

            Dim primaryKey = GetPrimaryKey()

            If primaryKey Is Nothing Then
                Return False
            End If

            If primaryKey.Value <= 0 And WriteMode = EntityWriteMode.Offline Then

                Dim cmd As New InsertCommand(Me)

                cmd.Execute()

                If cmd.ExecutedSuccessfully Then

                    Try

                        ' The generated key is stored as Long directly in the container, which
                        ' bypasses SetValue. A result that cannot be converted is ignored, and the
                        ' insert still counts as successful.
                        Data(GetPrimaryKey().Name) = CLng(cmd.Result)

                    Catch

                    End Try

                    Return True
                End If
            End If

            Return False
        End Function

        ''' <summary>
        ''' Updated die Änderungen dieses Objektes in die Datenbank
        ''' </summary>
        ''' <returns><c>true</c> im Erfolgsfall, sonst <c>false</c></returns>
        Public Function Update() As Boolean

            If WriteMode = EntityWriteMode.Offline Then Return False

            Dim primaryKey = GetPrimaryKey()

            If primaryKey Is Nothing Then
                Return False
            End If

            If primaryKey.Value > 0 And WriteMode = EntityWriteMode.Online Then

                Dim cmd As New UpdateCommand(Me)

                cmd.Execute()
                If cmd.ExecutedSuccessfully Then
                    Return True
                End If
            End If

            Return False
        End Function

        ''' <summary>
        ''' Entfernt den Datensatz aus der Datenbank und leert den lokalen Container
        ''' </summary>
        ''' <param name="ignoreWriteMode">if set to <c>true</c> [ignore write mode].</param>
        Public Function Delete(Optional ignoreWriteMode As Boolean = True) As Boolean

            ' By default an entity is deleted even while Offline.
            If Not ignoreWriteMode Then

                If WriteMode = EntityWriteMode.Offline Then
                    Return False
                End If
            End If

            Dim cmd As New DeleteCommand(Me)

            cmd.Execute()
            If cmd.ExecutedSuccessfully Then

                ' After a successful delete the entity is Offline and empty, so a later ToDatabase
                ' inserts it as new.
                WriteMode = EntityWriteMode.Offline

                Data.Clear()
            End If

            Return Data.Count = 0
        End Function

#End Region ' Data Operations

        ' -> Sonstige Methoden

#Region "Miscellaneous"

#Region "Equality Members"

        ''' <summary>
        ''' Prüft alle relevanten Merkmale auf Gleichheit
        ''' </summary>
        ''' <param name="other">The other.</param>
        ''' <returns></returns>
        Public Overloads Function Equals(other As IEntity) As Boolean Implements IEquatable(Of IEntity).Equals


            If other Is Nothing Then
                Return False
            End If

            If ReferenceEquals(other, Me) Then
                Return True
            End If

            ' Option Compare Text makes this comparison case-insensitive.
            If Not TableName() = other.TableName() Then
                Return False
            End If

            Dim pkTarget = GetPrimaryKey()
            Dim pkSource = other.GetPrimaryKey()


            If (pkTarget Is Nothing) <> (pkSource Is Nothing) Then Return False

            If pkTarget IsNot Nothing AndAlso (Not pkTarget.Name = pkSource.Name Or Not pkTarget.Value = pkSource.Value) Then Return False

            ' Keys and values must match pairwise. Values are compared with Equals, so a boxed
            ' Integer 5 and a Long 5 count as different.
            Dim f = (From x In GetDataContainer() Order By x.Key Ascending Select x).SequenceEqual(
                (From y In other.GetDataContainer() Order By y.Key Ascending Select y))

            Return f
        End Function

        ''' <summary>
        ''' Distinct instances with the same table, key and field values compare equal.
        ''' </summary>
        Public Shared Operator =(ByVal x As EntityBase, ByVal y As EntityBase) As Boolean
            If x Is Nothing Then Return y Is Nothing
            Return x.Equals(y)
        End Operator

        Public Shared Operator <>(ByVal x As EntityBase, ByVal y As EntityBase) As Boolean
            Return Not (x = y)
        End Operator

#End Region ' Equality Members

#End Region ' Miscellaneous
    End Class
End Namespace
