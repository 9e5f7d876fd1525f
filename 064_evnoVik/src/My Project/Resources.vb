Imports System.Drawing

Namespace My.Resources

    ''' <summary>
    ''' The button images of the ribbon (GetButtonImage), read from the PNG files embedded as
    ''' evnoVik.Resources.&lt;Name&gt;.png.
    ''' </summary>
    Friend Module Resources

        Private Function Bild(ByVal sName As String) As Bitmap
            Using s = GetType(Resources).Assembly.GetManifestResourceStream("evnoVik.Resources." & sName & ".png")
                Return New Bitmap(s)
            End Using
        End Function

        Friend ReadOnly Property Printers_Faxes_icon() As Bitmap
            Get
                Return Bild("Printers_Faxes_icon")
            End Get
        End Property

        Friend ReadOnly Property App_kde_print_fax_icon() As Bitmap
            Get
                Return Bild("App_kde_print_fax_icon")
            End Get
        End Property

        Friend ReadOnly Property mail_14_icon() As Bitmap
            Get
                Return Bild("mail_14_icon")
            End Get
        End Property

        Friend ReadOnly Property kdeprintfax() As Bitmap
            Get
                Return Bild("kdeprintfax")
            End Get
        End Property

        Friend ReadOnly Property pdf_icon() As Bitmap
            Get
                Return Bild("pdf_icon")
            End Get
        End Property

        Friend ReadOnly Property folder_documents_icon_1_() As Bitmap
            Get
                Return Bild("folder_documents_icon_1_")
            End Get
        End Property

        Friend ReadOnly Property Mimetypes_application_pkcs7_signature_icon() As Bitmap
            Get
                Return Bild("Mimetypes_application_pkcs7_signature_icon")
            End Get
        End Property

        Friend ReadOnly Property textInsert() As Bitmap
            Get
                Return Bild("textInsert")
            End Get
        End Property

        Friend ReadOnly Property gnome_media_floppy() As Bitmap
            Get
                Return Bild("gnome_media_floppy")
            End Get
        End Property

        Friend ReadOnly Property Orb_info_icon_1_() As Bitmap
            Get
                Return Bild("Orb_info_icon_1_")
            End Get
        End Property

        Friend ReadOnly Property email_neu() As Bitmap
            Get
                Return Bild("email_neu")
            End Get
        End Property

    End Module

End Namespace
