Namespace My.Resources
    
    '''<summary>
    '''  A strongly-typed resource class, for looking up localized strings, etc.
    '''</summary>
    <Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Resources.Tools.StronglyTypedResourceBuilder", "16.0.0.0"),  _
     Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
     Global.Microsoft.VisualBasic.HideModuleNameAttribute()>  _
    Friend Module StringLiterals
        
        Private resourceMan As Global.System.Resources.ResourceManager
        
        Private resourceCulture As Global.System.Globalization.CultureInfo
        
        '''<summary>
        '''  Returns the cached ResourceManager instance used by this class.
        '''</summary>
        <Global.System.ComponentModel.EditorBrowsableAttribute(Global.System.ComponentModel.EditorBrowsableState.Advanced)>  _
        Friend ReadOnly Property ResourceManager() As Global.System.Resources.ResourceManager
            Get
                If Object.ReferenceEquals(resourceMan, Nothing) Then
                    Dim temp As Global.System.Resources.ResourceManager = New Global.System.Resources.ResourceManager("vCardOrganizer.StringLiterals", GetType(StringLiterals).Assembly)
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
        Friend Property Culture() As Global.System.Globalization.CultureInfo
            Get
                Return resourceCulture
            End Get
            Set
                resourceCulture = value
            End Set
        End Property
        
        '''<summary>
        '''  Looks up a localized string similar to Close the open cards first..
        '''</summary>
        Friend ReadOnly Property frmMain_ClosingError() As String
            Get
                Return ResourceManager.GetString("frmMain_ClosingError", resourceCulture)
            End Get
        End Property
        
        '''<summary>
        '''  Looks up a localized string similar to Splitting files....
        '''</summary>
        Friend ReadOnly Property frmMain_SplittingFiles() As String
            Get
                Return ResourceManager.GetString("frmMain_SplittingFiles", resourceCulture)
            End Get
        End Property
        
        '''<summary>
        '''  Looks up a localized string similar to Splitting {0}: card {1} of {2}.
        '''</summary>
        Friend ReadOnly Property frmMain_SplittingFilesError() As String
            Get
                Return ResourceManager.GetString("frmMain_SplittingFilesError", resourceCulture)
            End Get
        End Property
        
        '''<summary>
        '''  Looks up a localized string similar to Reading the work folder....
        '''</summary>
        Friend ReadOnly Property frmMain_ThreadRefreshdata_ReadingCollection() As String
            Get
                Return ResourceManager.GetString("frmMain_ThreadRefreshdata_ReadingCollection", resourceCulture)
            End Get
        End Property
    End Module
End Namespace
