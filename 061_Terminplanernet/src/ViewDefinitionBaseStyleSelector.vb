' Groups window-state helpers with small WPF helpers for the scheduler. WindowHelper stores the
' main window's size, position and state in one registry string of the form
' width;height;left;top~state and restores it. A failed restore falls back to fixed values and
' saves them again. The converters map theme, width and date-header values for bindings.
' TagTitelConverter fills a date-to-subject dictionary on a background thread and then uses it to
' replace matching date headers.
Imports Telerik.Windows.Controls

Public Class WindowHelper

    Private Const STANDARD_SETTING As String = "1000;800;10;10~Maximized"
    Private Const REG_KEY_NAME As String = "TerminPlanerWindowState"
    Private Const DELIMIT_1 As String = ";"
    Private Const DELIMIT_2 As String = "~"


    Public Shared Sub ResetWindow()

        Dim _value As String = brinoFen.altatecClass.getREG(REG_KEY_NAME, STANDARD_SETTING)
        ' With the default, the size part is "1000;800;10;10" and the state part is "Maximized".
        Dim _temp As String() = _value.Split("~")(0).Split(";")

        Try
            ' Any value other than exactly "Normal" maximises the window. A missing "~" part
            ' throws and leads to the fallback below.
            System.Windows.Application.Current.MainWindow.WindowState = If("Normal".Equals(_value.Split("~")(1)), System.Windows.WindowState.Normal, System.Windows.WindowState.Maximized)
            ' CDbl parses using the current culture, which SetLanguage sets, so decimal separators
            ' must match the culture used when the value was saved.
            System.Windows.Application.Current.MainWindow.Width = CDbl(_temp(0))
            System.Windows.Application.Current.MainWindow.Height = CDbl(_temp(1))

            System.Windows.Application.Current.MainWindow.Left = CDbl(_temp(2))
            System.Windows.Application.Current.MainWindow.Top = CDbl(_temp(3))

        Catch ex As Exception
            System.Windows.Application.Current.MainWindow.WindowState = System.Windows.WindowState.Maximized
            System.Windows.Application.Current.MainWindow.Width = 800
            System.Windows.Application.Current.MainWindow.Height = 800

            System.Windows.Application.Current.MainWindow.Left = 10
            System.Windows.Application.Current.MainWindow.Top = 10
            ' Writes the fallback back to the registry, so the next restore reads well-formed
            ' values.
            SaveWindowState()
        End Try

    End Sub

    Public Shared Function getWindowParameters() As String()
        Dim _value As String = brinoFen.altatecClass.getREG(REG_KEY_NAME, STANDARD_SETTING)
        Dim _temp As String()
        Try

            _temp = _value.Split("~")(0).Split(";")
            ' "1200;900;50;40~Normal" returns {"1200","900","50","40","Normal"}.
            Return {_temp(0), _temp(1), _temp(2), _temp(3), _value.Split("~")(1)}

        Catch ex As Exception

            ' On failure only a single element is returned, so callers must check the array length
            ' before reading positions 1 to 4.
            Return {STANDARD_SETTING}
        End Try
    End Function

    Public Shared Sub SaveWindowState()
        Dim allScreens As System.Windows.Forms.Screen() = System.Windows.Forms.Screen.AllScreens
        Dim maxWidth As Integer = 0
        Dim maxHeight As Integer = 0
        ' The width limit is the sum of all screen widths, and the height limit is the smallest
        ' screen height.
        For Each aScreen In allScreens
            maxWidth += aScreen.Bounds.Width
        Next
        For Each aScreen In allScreens
            If maxHeight = 0 Then
                maxHeight = aScreen.Bounds.Height
            ElseIf aScreen.Bounds.Height < maxHeight Then
                maxHeight = aScreen.Bounds.Height
            End If
        Next

        Try
            Dim _temp As String() = {CStr(System.Windows.Application.Current.MainWindow.Width), CStr(System.Windows.Application.Current.MainWindow.Height), CStr(System.Windows.Application.Current.MainWindow.Left), CStr(System.Windows.Application.Current.MainWindow.Top)}
            ' Example with screens of 1920x1080 and 1280x1024: the limits are 3200 and 1024. A
            ' 1000x800 window at (10,10) is saved because 1010 < 3200 and 810 < 1024. At Top 300
            ' it is not saved, because 1100 is not below 1024.
            If System.Windows.Application.Current.MainWindow.Width + System.Windows.Application.Current.MainWindow.Left < maxWidth And System.Windows.Application.Current.MainWindow.Height + System.Windows.Application.Current.MainWindow.Top < maxHeight Then
                brinoFen.altatecClass.WriteReg(REG_KEY_NAME, String.Concat(_temp(0), DELIMIT_1, _temp(1), DELIMIT_1, _temp(2), DELIMIT_1, _temp(3), DELIMIT_2, System.Windows.Application.Current.MainWindow.WindowState.ToString))
            End If
        Catch ex As Exception

        End Try
    End Sub
End Class

Public Class ScheduleViewNonworkinghoursBrushConverter
    Implements System.Windows.Data.IValueConverter
    Public Function Convert(ByVal value As Object, ByVal targetType As System.Type, ByVal parameter As Object, ByVal culture As System.Globalization.CultureInfo) As Object Implements System.Windows.Data.IValueConverter.Convert
        ' The bound value is ignored. Only the current theme decides the brush: the black theme
        ' gives LightGray, and every other theme gives EMISBC.
        Select Case brinoFen.GardeBex.LantelixThemeManager.Theme
            Case brinoFen.GardeBex.Enums.Theme.BLACK
                Return System.Windows.Media.Brushes.LightGray
            Case Else
                Return brinoFen.AltatecFarben.EMISBC
        End Select
    End Function

    Public Function ConvertBack(ByVal value As Object, ByVal targetType As System.Type, ByVal parameter As Object, ByVal culture As System.Globalization.CultureInfo) As Object Implements System.Windows.Data.IValueConverter.ConvertBack
        ' Reverse conversion is unsupported, so bindings must be one-way.
        Throw New NotSupportedException
    End Function
End Class

Public Class ScheduleWidthConverter
    Implements System.Windows.Data.IValueConverter

    Public Function Convert(ByVal value As Object, ByVal targetType As System.Type, ByVal parameter As Object, ByVal culture As System.Globalization.CultureInfo) As Object Implements System.Windows.Data.IValueConverter.Convert
        ' The value is subtracted by late binding, so a numeric input of 500 gives 480.
        Return value - 20
    End Function

    Public Function ConvertBack(ByVal value As Object, ByVal targetType As System.Type, ByVal parameter As Object, ByVal culture As System.Globalization.CultureInfo) As Object Implements System.Windows.Data.IValueConverter.ConvertBack
        Return 0
    End Function
End Class
Public Class SpecialSlotStyleSelector
    Inherits ScheduleViewStyleSelector

    Private m_nonworkingHourStyle As System.Windows.Style
    Private m_selectedDayStyle As System.Windows.Style
    Public Sub New()
    End Sub

    Public Property NonworkingHourStyle() As System.Windows.Style
        Get
            Return m_nonworkingHourStyle
        End Get
        Set(ByVal value As System.Windows.Style)
            m_nonworkingHourStyle = value
        End Set
    End Property

    Public Property SelectedDayStyle() As System.Windows.Style
        Get
            Return m_selectedDayStyle
        End Get
        Set(ByVal value As System.Windows.Style)
            m_selectedDayStyle = value
        End Set
    End Property
    Public Overrides Function SelectStyle(ByVal item As Object, ByVal container As System.Windows.DependencyObject, ByVal activeViewDefinition As Telerik.Windows.Controls.ViewDefinitionBase) As System.Windows.Style
        item.GetType.ToString()
        ' The same style is returned for every slot, whatever the item, container or view
        ' definition.
        Return Me.NonworkingHourStyle
    End Function
End Class
Public Class TagTitelConverter
    Implements System.Windows.Data.IValueConverter

    Private _feiertage As Dictionary(Of DateTime, String)

    Private tage As String() = {"Sonntag", "Montag", "Dienstag", "Mittwoch", "Donnerstag", "Freitag", "Samstag"}
    Private monate As String() = {"Januar", "Februar", "März", "April", "Mai", "Juni", "Juli", "August", "September", "Oktober", "November", "Dezember"}
    Public Sub New()

        ' The query runs on a background thread so the constructor returns at once. Until it
        ' finishes, _feiertage stays Nothing and Convert returns plain headings.
        Dim SQLthread As New System.Threading.Thread(Sub()
                                                         Dim sSQL As String = ""
                                                         ' It selects entries strictly after January 1 of the
                                                         ' current year for the current user. A missing user
                                                         ' name becomes "", and single quotes are doubled so
                                                         ' the name stays inside its SQL literal.
                                                         Dim Data As System.Data.DataTable = brinoFen.altatecClass.getDataTable(String.Format("SELECT datum, betreff FROM terminplaner WHERE kategorie = 51 AND datum > '{0}' AND anwender = '{1}';",
                                                                                                                                  Format((New Date(Date.Now.Year, 1, 1)), "yyyy-MM-dd"), If(brinoFen.altatecClass.Username, "").Replace("'", "''")), sSQL, "")

                                                         If Data IsNot Nothing Then
                                                             Dim _geladen As New Dictionary(Of DateTime, String)

                                                             For Each wsRow As DataRow In Data.Rows
                                                                 Dim tmpDate As DateTime
                                                                 ' Rows with a null subject or an unparsable date are
                                                                 ' skipped. When two rows share a date, only the
                                                                 ' first is kept.
                                                                 If Not IsDBNull(wsRow(1)) And DateTime.TryParse(CStr(wsRow(0)), tmpDate) Then
                                                                     If Not _geladen.ContainsKey(tmpDate) Then
                                                                         _geladen.Add(tmpDate, wsRow(1).ToString.Replace("""", ""))
                                                                     End If
                                                                 End If
                                                             Next

                                                             ' The finished dictionary is assigned in a single
                                                             ' step, so Convert sees either Nothing or the
                                                             ' complete set.
                                                             _feiertage = _geladen
                                                         End If
                                                     End Sub)

        SQLthread.IsBackground = True
        SQLthread.Start()

    End Sub


    Public Function Convert(ByVal value As Object, ByVal targetType As System.Type, ByVal parameter As Object, ByVal culture As System.Globalization.CultureInfo) As Object Implements System.Windows.Data.IValueConverter.Convert

        ' The value is expected as "dd.MM.yyyy". Strings without exactly two dots are returned
        ' unchanged.
        Dim temp As String() = value.split(".")
        If temp.Count = 3 Then
            Try

                ' Impossible dates such as "31.02.2024" throw here, and the catch returns the
                ' input unchanged.
                Dim aDate As Date = New Date(CInt(temp(2)), CInt(temp(1)), CInt(temp(0)))

                Dim tagStr As String = ""
                ' tage is indexed by DayOfWeek, with Sunday as 0, and monate by Month - 1.
                ' "03.10.2024" becomes "Donnerstag, 3. Oktober 2024".
                tagStr += tage(aDate.DayOfWeek) & ", " & aDate.Day & ". " & monate(aDate.Month - 1) & " " & aDate.Year

                If Not _feiertage Is Nothing Then
                    ' Keys match only when the stored date parsed to midnight, because aDate
                    ' carries no time part.
                    If _feiertage.ContainsKey(aDate) Then

                        Return _feiertage(aDate)
                    Else
                        ' When the dictionary is loaded and the language is not German, no branch
                        ' returns here, so the original value is returned at the end.
                        If Application.isGerman Then
                            Return tagStr & " KW " & MonatsDatumConverter.GetWeekNr(aDate)
                        End If

                    End If
                Else
                    Return tagStr
                End If

            Catch ex As Exception
                Return value
            End Try
        End If

        Return value
    End Function

    Public Function ConvertBack(ByVal value As Object, ByVal targetType As System.Type, ByVal parameter As Object, ByVal culture As System.Globalization.CultureInfo) As Object Implements System.Windows.Data.IValueConverter.ConvertBack
        Return value
    End Function
End Class
Public Class TimeLineDatumConverter
    Implements System.Windows.Data.IValueConverter

    Public Function Convert(ByVal value As Object, ByVal targetType As System.Type, ByVal parameter As Object, ByVal culture As System.Globalization.CultureInfo) As Object Implements System.Windows.Data.IValueConverter.Convert
        Return "abcd"
    End Function

    ''' <summary>
    ''' Reverse conversion is unsupported, so bindings using this converter must be one-way.
    ''' </summary>
    Public Function ConvertBack(ByVal value As Object, ByVal targetType As System.Type, ByVal parameter As Object, ByVal culture As System.Globalization.CultureInfo) As Object Implements System.Windows.Data.IValueConverter.ConvertBack
        Throw New NotSupportedException
    End Function
End Class
