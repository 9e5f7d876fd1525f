' Converts a Crystal Reports file into a PDF on disk. The constructor builds one reusable set of
' PDF export options, with bookmarks from the group tree. Each Convert loads the source into the
' shared document and exports it to the given path. Dispose must come last.
Imports CrystalDecisions.CrystalReports.Engine
Imports CrystalDecisions.Shared

Public Class CRConverter

    Private _ReportDocument As New ReportDocument
    Private _ExportOptions As New ExportOptions
    ''' <summary>
    ''' This one object is also set as the export destination, so Convert only needs to change its
    ''' file name.
    ''' </summary>
    Private _DiskFileDestinationOptions As DiskFileDestinationOptions = ExportOptions.CreateDiskFileDestinationOptions
    Private _PdfFormatOptions As New PdfFormatOptions


    Public Sub New()
        _ExportOptions.ExportFormatType = ExportFormatType.PortableDocFormat
        _ExportOptions.ExportDestinationType = ExportDestinationType.DiskFile
        _ExportOptions.ExportDestinationOptions = _DiskFileDestinationOptions
        _PdfFormatOptions.CreateBookmarksFromGroupTree = True
        _ExportOptions.ExportFormatOptions = _PdfFormatOptions
    End Sub

    Public Sub Convert(ByVal source As String, ByVal destination As String)
        _ReportDocument.Load(source)
        _DiskFileDestinationOptions.DiskFileName = destination
        _ReportDocument.Export(_ExportOptions)
    End Sub

    'Explicit Destruktor
    Public Sub Dispose()
        ' Afterwards the fields are Nothing, so Convert fails.
        Me._ReportDocument.Dispose()
        Me._ReportDocument = Nothing
        Me._ExportOptions = Nothing
        Me._DiskFileDestinationOptions = Nothing
        Me._PdfFormatOptions = Nothing
    End Sub

End Class
