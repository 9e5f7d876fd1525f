Namespace My.Resources
    
    '''<summary>
    '''  A strongly-typed resource class, for looking up localized strings, etc.
    '''</summary>
    <Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Resources.Tools.StronglyTypedResourceBuilder", "4.0.0.0"),  _
     Global.System.Diagnostics.DebuggerNonUserCodeAttribute()>  _
    Public Class TerminbestaetigungsTextFenster
        
        Private Shared resourceMan As Global.System.Resources.ResourceManager
        
        Private Shared resourceCulture As Global.System.Globalization.CultureInfo
        
        <Global.System.Diagnostics.CodeAnalysis.SuppressMessageAttribute("Microsoft.Performance", "CA1811:AvoidUncalledPrivateCode")>  _
        Friend Sub New()
            MyBase.New
        End Sub
        
        '''<summary>
        '''  Returns the cached ResourceManager instance used by this class.
        '''</summary>
        <Global.System.ComponentModel.EditorBrowsableAttribute(Global.System.ComponentModel.EditorBrowsableState.Advanced)>  _
        Public Shared ReadOnly Property ResourceManager() As Global.System.Resources.ResourceManager
            Get
                If Object.ReferenceEquals(resourceMan, Nothing) Then
                    Dim temp As Global.System.Resources.ResourceManager = New Global.System.Resources.ResourceManager("Terminplaner.net.TerminbestaetigungsTextFenster", GetType(TerminbestaetigungsTextFenster).Assembly)
                    resourceMan = temp
                End If
                Return resourceMan
            End Get
        End Property
        
        '''<summary>
        '''  Overrides the current thread's CurrentUICulture property for all
        '''  resource lookups using this strongly typed resource class.
        '''</summary>
        <Global.System.ComponentModel.EditorBrowsableAttribute(Global.System.ComponentModel.EditorBrowsableState.Advanced)>  _
        Public Shared Property Culture() As Global.System.Globalization.CultureInfo
            Get
                Return resourceCulture
            End Get
            Set
                resourceCulture = value
            End Set
        End Property
        
        Public Shared ReadOnly Property btnAbbruch() As String
            Get
                Return ResourceManager.GetString("btnAbbruch", resourceCulture)
            End Get
        End Property
        
        Public Shared ReadOnly Property btnWeiter() As String
            Get
                Return ResourceManager.GetString("btnWeiter", resourceCulture)
            End Get
        End Property
        
        Public Shared ReadOnly Property LabelAnrede() As String
            Get
                Return ResourceManager.GetString("LabelAnrede", resourceCulture)
            End Get
        End Property
        
        Public Shared ReadOnly Property LabelBetreff() As String
            Get
                Return ResourceManager.GetString("LabelBetreff", resourceCulture)
            End Get
        End Property
        
        Public Shared ReadOnly Property LabelSprache() As String
            Get
                Return ResourceManager.GetString("LabelSprache", resourceCulture)
            End Get
        End Property
        
        Public Shared ReadOnly Property LabelTag1() As String
            Get
                Return ResourceManager.GetString("LabelTag1", resourceCulture)
            End Get
        End Property
        
        Public Shared ReadOnly Property LabelTag2() As String
            Get
                Return ResourceManager.GetString("LabelTag2", resourceCulture)
            End Get
        End Property
        
        Public Shared ReadOnly Property LabelTag3() As String
            Get
                Return ResourceManager.GetString("LabelTag3", resourceCulture)
            End Get
        End Property
        
        Public Shared ReadOnly Property LabelTag4() As String
            Get
                Return ResourceManager.GetString("LabelTag4", resourceCulture)
            End Get
        End Property
        
        Public Shared ReadOnly Property LabelTag5() As String
            Get
                Return ResourceManager.GetString("LabelTag5", resourceCulture)
            End Get
        End Property
        
        Public Shared ReadOnly Property LabelTag6() As String
            Get
                Return ResourceManager.GetString("LabelTag6", resourceCulture)
            End Get
        End Property
        
        Public Shared ReadOnly Property LabelTitel() As String
            Get
                Return ResourceManager.GetString("LabelTitel", resourceCulture)
            End Get
        End Property
        
        Public Shared ReadOnly Property txtFirst() As String
            Get
                Return ResourceManager.GetString("txtFirst", resourceCulture)
            End Get
        End Property
        
        Public Shared ReadOnly Property window() As String
            Get
                Return ResourceManager.GetString("window", resourceCulture)
            End Get
        End Property
    End Class
End Namespace
