Imports ADODB
Imports System.Data.SqlClient
Imports Telerik.Windows.Controls
Imports brinoFen
Imports Telerik.Windows.Controls.GridView
Imports System.Data
Imports System.Windows.Interop
Imports System.Windows.Markup
Imports System.Windows
Imports System.Windows.Controls
Imports ListBox = System.Windows.Controls.ListBox
Imports Telerik.Windows.Data
Imports System.Text.RegularExpressions.Regex
Imports System.Windows.Input

Module StringExtensions
    <System.Runtime.CompilerServices.Extension()>
    Public Function Contains(source As String, toCheck As String, comp As StringComparison) As Boolean
        Return source.IndexOf(toCheck, comp) >= 0
    End Function
End Module

Public Class Umkreissuche
    Dim sSQL As String = ""


    Private Sub Umkreissuche_KeyDown(sender As Object, e As KeyEventArgs) Handles Me.KeyDown
        If e.Key = Key.F3 Then
            Me.Hide()
        End If
        ' F4 repeats the check of the OK button, and F3 acts like Cancel.
        If e.Key = Key.F4 Then
            If txtPLZ.Text = "" Then
                MessageBox.Show("Geben Sie eine Postleitzahl ein!", "Achtung")
                Exit Sub
            End If
            Umkreis()
            Me.Hide()
        End If
    End Sub

    Private Sub Umkreissuche_Loaded(sender As Object, e As RoutedEventArgs) Handles Me.Loaded
        Dim rst As New Recordset
        Dim conn As New ADODB.Connection
        Dim dt As New System.Data.DataTable
        Try
            sSQL = "SELECT DISTINCT COUNTRYCODE FROM s_wgs84 "

            conn.Open(altatecClass.mySQL_ConnString)
            rst.CursorLocation = CursorLocationEnum.adUseClient
            rst.Open(sSQL, conn, CursorTypeEnum.adOpenDynamic, LockTypeEnum.adLockOptimistic)
            Do While rst.EOF = False
                comboLand.Items.Add(rst.Fields("COUNTRYCODE").Value)
                rst.MoveNext()
            Loop
            rst.Close()
            conn.Close()
        Catch ex As Exception
            MessageBox.Show(ex.ToString)
            ' Close only what actually opened, since the failure may come from conn.Open before
            ' the recordset is opened.
            If rst.State = ObjectStateEnum.adStateOpen Then
                rst.Close()
            End If
            If conn.State = ObjectStateEnum.adStateOpen Then
                conn.Close()
            End If
        End Try
        ' Runs even when loading failed, so "DE" is always requested as the default.
        comboLand.SelectedValue = "DE"

    End Sub


    Private Sub cmdweiter_Click(sender As Object, e As RoutedEventArgs) Handles cmdweiter.Click
        If txtPLZ.Text = "" Then
            MessageBox.Show("Geben Sie eine Postleitzahl ein!", "Achtung!")
            Exit Sub
        End If
        Umkreis()
        Me.Hide()
    End Sub
    Private Sub cmdabbrechen_Click(ByVal sender As Object, ByVal e As System.Windows.RoutedEventArgs) Handles cmdabbrechen.Click
        Me.Hide()
    End Sub
    Sub Umkreis()
        ' A blank postcode sets no filter, yet both callers still hide the dialog.
        If txtPLZ.Text.Trim <> "" Then
            WGS84Point.AllePLZimUmkreisVonKM(txtPLZ.Text.Trim, comboLand.SelectedItem, txtkm.Text)
            ' Each search replaces the filter. An empty list (the postcode has no coordinates) leaves
            ' a filter that no address passes, not an earlier search's area.
            If WGS84Point.sPLZList <> "" Then
                ' The fragment starts and ends with AND so it can sit between other conditions of
                ' the address query. Each code is quoted, since a postcode may hold letters.
                AddressSelectionWindow.Umkreis = "AND PLZ IN ('" & WGS84Point.sPLZList.Replace("\", "\\").Replace("'", "''").Replace(",", "','") & "') AND "
            Else
                AddressSelectionWindow.Umkreis = "AND FALSE AND "
            End If
        End If

    End Sub


End Class
