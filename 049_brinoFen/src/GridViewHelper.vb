' Stores and restores a grid's column layout as text. TabelleEinlesen(RadGridView) captures each
' column's name, display index and width into Liste, SpeichereInReg serialises Liste into the
' registry value altatecOutlookAddInTableLayout, and TabelleEinlesen(String) parses such a value
' back into Liste. Both readers leave Liste sorted by display index, and any failure during
' reading leaves it empty.
Imports System.Windows
Imports Telerik.Windows.Controls

Public Class GridViewHelper
    Public Property Liste As List(Of GridViewColumnHolder) = Nothing
    Public Sub New()
        ' The property initializer leaves Liste as Nothing, so the list is created here.
        If Liste Is Nothing Then Liste = New List(Of GridViewColumnHolder)
    End Sub

    Public Sub SpeichereInReg()
        If Liste IsNot Nothing AndAlso Liste.Count > 0 Then
            Liste = Liste.OrderBy(Function(x) x.DisplayIndex).ToList
            Dim datenText As String = ""
            Try
                For Each zelle In Liste
                    ' Every entry but the last gets a trailing ';', e.g. two columns give
                    ' 'Name|0|120;Nummer|1|80'.
                    Select Case Liste.IndexOf(zelle)
                        Case Is < Liste.Count - 1
                            datenText &= $"{zelle.Name}|{zelle.DisplayIndex}|{zelle.Breite};"
                        Case Liste.Count - 1
                            datenText &= $"{zelle.Name}|{zelle.DisplayIndex}|{zelle.Breite}"
                    End Select
                Next
            Catch ex As Exception
                altatecClass.MsgBox2(ex.Message, MessageBoxButton.OK, "Information!", MessageBoxImage.Information, MessageBoxOptions.None)
            End Try
            ' Runs even after an exception above, writing whatever text was built up to that
            ' point.
            altatecClass.WriteReg("altatecOutlookAddInTableLayout", datenText)
            altatecClass.MsgBox2("Die Tabellenkonfiguration wurde gespeichert.", MessageBoxButton.OK, "Achtung!", MessageBoxImage.Information, MessageBoxOptions.None)
        End If
    End Sub

    Public Sub TabelleEinlesen(gridview As RadGridView)
        If gridview IsNot Nothing Then
            Try
                Liste.Clear()
                For Each column In gridview.Columns
                    Liste.Add(New GridViewColumnHolder With {.Name = column.Name, .DisplayIndex = column.DisplayIndex, .Breite = column.Width.DisplayValue})
                Next

                Liste = Liste.OrderBy(Function(x) x.DisplayIndex).ToList
            Catch ex As Exception
                Liste = New List(Of GridViewColumnHolder)
            End Try
        End If
    End Sub

    Public Sub TabelleEinlesen(regstring As String)
        If Not String.IsNullOrWhiteSpace(regstring) Then
            Try
                Liste.Clear()

                Dim datenS As String = regstring

                Dim columnsString() As String = datenS.Split(";"c)
                For Each cstring As String In columnsString
                    Dim rawString() As String = cstring.Split("|"c)
                    ' A segment with fewer than three parts or with non-numeric values throws and
                    ' empties Liste. CInt and CDbl parse with the current culture, matching how
                    ' the widths were written.
                    Liste.Add(New GridViewColumnHolder With {.Name = rawString(0), .DisplayIndex = CInt(rawString(1)), .Breite = CDbl(rawString(2))})
                Next
                Liste = Liste.OrderBy(Function(x) x.DisplayIndex).ToList
            Catch ex As Exception
                Liste = New List(Of GridViewColumnHolder)
            End Try
        End If
    End Sub
End Class

Public Class GridViewColumnHolder
    Public Property DisplayIndex As Integer
    Public Property Name As String
    Public Property Breite As Double
End Class
