Namespace My.Resources
    
    '''<summary>
    '''  A strongly-typed resource class, for looking up localized strings, etc.
    '''</summary>
    <Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Resources.Tools.StronglyTypedResourceBuilder", "4.0.0.0"),  _
     Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
     Global.System.Runtime.CompilerServices.CompilerGeneratedAttribute(),  _
     Global.Microsoft.VisualBasic.HideModuleNameAttribute()>  _
    Friend Module Resources
        
        Private resourceMan As Global.System.Resources.ResourceManager
        
        '''<summary>
        '''  Returns the cached ResourceManager instance used by this class.
        '''</summary>
        <Global.System.ComponentModel.EditorBrowsableAttribute(Global.System.ComponentModel.EditorBrowsableState.Advanced)>  _
        Friend ReadOnly Property ResourceManager() As Global.System.Resources.ResourceManager
            Get
                If Object.ReferenceEquals(resourceMan, Nothing) Then
                    Dim temp As Global.System.Resources.ResourceManager = New Global.System.Resources.ResourceManager("LabCallerManager.Resources", GetType(Resources).Assembly)
                    resourceMan = temp
                End If
                Return resourceMan
            End Get
        End Property
        
        '''<summary>
        '''  Looks up a localized string similar to Called.
        '''</summary>
        Friend ReadOnly Property StdStrCalled() As String
            Get
                Return ResourceManager.GetString("StdStrCalled")
            End Get
        End Property
        
        '''<summary>
        '''  Looks up a localized string similar to Discarded.
        '''</summary>
        Friend ReadOnly Property StdStrDiscarded() As String
            Get
                Return ResourceManager.GetString("StdStrDiscarded")
            End Get
        End Property
        
        '''<summary>
        '''  Looks up a localized string similar to Pending.
        '''</summary>
        Friend ReadOnly Property StdStrPending() As String
            Get
                Return ResourceManager.GetString("StdStrPending")
            End Get
        End Property
        
        '''<summary>
        '''  Looks up a localized string similar to Calling.
        '''</summary>
        Friend ReadOnly Property SrdStrCalling() As String
            Get
                Return ResourceManager.GetString("SrdStrCalling")
            End Get
        End Property
        
        '''<summary>
        '''  Looks up a localized string similar to Operator.
        '''</summary>
        Friend ReadOnly Property StrStrOperator() As String
            Get
                Return ResourceManager.GetString("StrStrOperator")
            End Get
        End Property
    End Module
End Namespace
