Imports brinoFen

''' <summary>
''' Crystal_Report.AddToDruckspooler queues a print job in s_druckspooler for the DruckSpooler job.
''' </summary>
<Collection("brinoFen")>
Public Class CrystalReportTests

    <Fact>
    Public Sub AddToDruckspoolerQueuesThePrintJob()
        TestDatabase.Konfig()
        Dim pdf = "t049-" & Guid.NewGuid().ToString("N") & ".pdf"
        Try
            Crystal_Report.AddToDruckspooler("Rechnung.rpt", pdf, "{auftrag0.Nummer}=4711", QuerFormat:=True)

            Assert.Equal("Rechnung.rpt|{auftrag0.Nummer}~4711|1",
                         CStr(ErsterWert("SELECT CONCAT(RPTDatei, '|', SelectionFormula, '|', QuerFormat) FROM s_druckspooler WHERE PDFDatei = @p0", pdf)))
        Finally
            Sql("DELETE FROM s_druckspooler WHERE PDFDatei = @p0", pdf)
        End Try
    End Sub

    ''' <summary>
    ''' With AufDublikatePruefen a job for a PDF that is already queued is not added again.
    ''' </summary>
    <Fact>
    Public Sub AddToDruckspoolerSkipsADuplicateWhenAsked()
        TestDatabase.Konfig()
        Dim pdf = "t049-" & Guid.NewGuid().ToString("N") & ".pdf"
        Try
            Crystal_Report.AddToDruckspooler("A.rpt", pdf, "", AufDublikatePruefen:=True)
            Crystal_Report.AddToDruckspooler("A.rpt", pdf, "", AufDublikatePruefen:=True)
            Crystal_Report.AddToDruckspooler("A.rpt", pdf, "")

            Assert.Equal(2L, CLng(ErsterWert("SELECT COUNT(*) FROM s_druckspooler WHERE PDFDatei = @p0", pdf)))
        Finally
            Sql("DELETE FROM s_druckspooler WHERE PDFDatei = @p0", pdf)
        End Try
    End Sub
End Class
