' A form that stays hidden, does one CrefoPay step chosen by the command-line arguments, and then
' closes itself. The constructor initializes the shared brinoFen helpers, so they are ready before
' Load reads any input. Load gets its inputs with getREG and writes the results with WriteReg, so
' the calling program sees results only through those stored values. A refund, finish or cancel
' call writes CrefoPay_ResultCode and CrefoPay_ResultText, and a credit check writes
' CrefoPayBoni_Result. The small classes above the form are plain property holders for basket,
' address, person and company data.
Imports System.Windows.Forms
Imports System.Net.Http
Imports Newtonsoft.Json

''' <summary>
''' The amount sits in its own object, so a JSON serializer would write it as a nested object with a
''' single amount field, not as a bare number.
''' </summary>
Public Class basketItems
    Public Property basketItemText As String
    Public Property basketItemCount As Integer
    Public Property basketItemAmount As BasketItemAmount
    Public Property basketItemRiskClass As Integer
End Class

Public Class BasketItemAmount
    Public Property amount As Integer
End Class

Public Class address
    Public Property street As String
    Public Property zip As String
    Public Property city As String
    Public Property country As String
End Class

Public Class person
    Public Property salutation As String
    Public Property name As String
    Public Property surname As String
    Public Property dateOfBirth As String
    Public Property email As String
End Class

Public Class company
    Public Property companyName As String
    Public Property email As String
End Class

Partial Public Class FrmMain
    ''' <summary>
    ''' Both helpers are set up here rather than in Load, so each call in Load already finds them
    ''' initialized.
    ''' </summary>
    Public Sub New()
        ' Dieser Aufruf ist für den Designer erforderlich.
        InitializeComponent()

        Me.Visible = False
        Call brinoFen.altatecClass.InitAltatec(True)
        Call brinoFen.CrefoPay.InitCrefopayBoni()
    End Sub

    Private Sub FrmMain_Load(sender As Object, e As EventArgs) Handles MyBase.Load
        Me.Visible = False
        Dim cErr As String = ""
        ' Command() returns the whole argument string, so a case matches only if that string is
        ' exactly the same. An argument such as "RefundTransaction x" or any unknown word matches
        ' no case, writes no result, and the form simply closes.
        Dim cPara As String = Microsoft.VisualBasic.Command()
        Try

            Select Case cPara
                Case "RefundTransaction"
                    Dim cOrderID_ALTATEC As String = brinoFen.altatecClass.getREG("CrefoPay_OrderID", "")
                    Dim cCaptureID_ALTATEC As String = brinoFen.altatecClass.getREG("CrefoPay_CaptureID", "")
                    Dim cRefundAmount_ALTATEC As String = brinoFen.altatecClass.getREG("CrefoPay_Amount", "")

                    ' cErr starts empty for each run and is stored as the result text after the
                    ' call, next to the returned code.
                    Dim cResultCode As String = brinoFen.CrefoPay.RefundTransaction(cOrderID_ALTATEC, cCaptureID_ALTATEC, cRefundAmount_ALTATEC, cErr)

                    brinoFen.altatecClass.WriteReg("CrefoPay_ResultCode", cResultCode)
                    brinoFen.altatecClass.WriteReg("CrefoPay_ResultText", cErr)
                Case "FinishTransaction"
                    Dim cOrderID_ALTATEC As String = brinoFen.altatecClass.getREG("CrefoPay_OrderID", "")
                    Dim cResultCode As String = brinoFen.CrefoPay.FinishTransaction(cOrderID_ALTATEC, cErr)

                    brinoFen.altatecClass.WriteReg("CrefoPay_ResultCode", cResultCode)
                    brinoFen.altatecClass.WriteReg("CrefoPay_ResultText", cErr)
                Case "CancelTransaction"
                    Dim cOrderID_ALTATEC As String = brinoFen.altatecClass.getREG("CrefoPay_OrderID", "")
                    Dim cResultCode As String = brinoFen.CrefoPay.CancelTransaction(cOrderID_ALTATEC, cErr)

                    brinoFen.altatecClass.WriteReg("CrefoPay_ResultCode", cResultCode)
                    brinoFen.altatecClass.WriteReg("CrefoPay_ResultText", cErr)
                Case ""
                    'Bonität
                    'geschlecht 
                    Dim geschlecht As String = "M"
                    ' The salutation is trimmed and upper-cased before the match, so " frau "
                    ' gives "F". Every other value, including an empty one or "Mrs" without the
                    ' dot, falls back to "M".
                    Select Case brinoFen.altatecClass.getREG("CrefoPayBoni_Anrede", "").ToUpper.Trim
                        Case "FRAU", "MRS."
                            geschlecht = "F"
                        Case Else
                            geschlecht = "M"
                    End Select
                    Dim bonitaet As String = ""
                    Dim geb As String = ""
                    Dim vorname As String = brinoFen.altatecClass.getREG("CrefoPayBoni_VName", "")
                    Dim nachname As String = brinoFen.altatecClass.getREG("CrefoPayBoni_NName", "")
                    Dim email As String = brinoFen.altatecClass.getREG("CrefoPayBoni_EmailASP", "")
                    ' IsDate and CDate parse with the current culture, so under a German culture
                    ' "24.12.1980" becomes "1980-12-24". Text that cannot be parsed sends an empty
                    ' birth date instead of throwing.
                    If IsDate(brinoFen.altatecClass.getREG("CrefoPayBoni_Geburtstag", "")) Then
                        geb = CDate(brinoFen.altatecClass.getREG("CrefoPayBoni_Geburtstag", "")).ToString("yyyy-MM-dd")
                    Else
                        geb = ""
                    End If
                    Dim str As String = brinoFen.altatecClass.getREG("CrefoPayBoni_Str", "")
                    Dim ort As String = brinoFen.altatecClass.getREG("CrefoPayBoni_Ort", "")
                    Dim plz As String = brinoFen.altatecClass.getREG("CrefoPayBoni_PLZ", "")
                    Dim land As String = brinoFen.altatecClass.getREG("CrefoPayBoni_Land", "")
                    Dim firma As String = brinoFen.altatecClass.getREG("CrefoPayBoni_FB", "")
                    Dim emailfirma As String = brinoFen.altatecClass.getREG("CrefoPayBoni_EmailFB", "")
                    ' A missing PrivatJN value defaults to "0" and so takes the business branch
                    ' with company name and company email. Any other value sends a private request
                    ' with both company fields empty.
                    If brinoFen.altatecClass.getREG("CrefoPayBoni_PrivatJN", "0") = "0" Then
                        bonitaet = brinoFen.CrefoPay.GetBonität(geschlecht, vorname, nachname, email, geb, str, ort, plz, land, "DE", "BUSINESS", firma, emailfirma)
                    Else
                        bonitaet = brinoFen.CrefoPay.GetBonität(geschlecht, vorname, nachname, email, geb, str, ort, plz, land, "DE", "PRIVATE", "", "")
                    End If
                    ' Only this key is written for a credit check. The ResultCode and ResultText
                    ' keys are left as they were.
                    brinoFen.altatecClass.WriteReg("CrefoPayBoni_Result", bonitaet)

            End Select

        Catch ex As Exception
            ' Errors are logged and not rethrown. On failure the result registry values get the
            ' error result "-1" (the result text holds the error message), so no earlier result is read.
            brinoFen.altatecClass.WriteErrLog(ex, "CrefoPay", cPara)
            Try
                If cPara = "" Then
                    brinoFen.altatecClass.WriteReg("CrefoPayBoni_Result", "-1")
                Else
                    brinoFen.altatecClass.WriteReg("CrefoPay_ResultCode", "-1")
                    brinoFen.altatecClass.WriteReg("CrefoPay_ResultText", ex.Message)
                End If
            Catch
            End Try
        End Try

        ' Closing here runs on success and after a caught error alike, so the form is never left
        ' open waiting for input.
        Me.Close()
    End Sub

End Class
