Namespace My.Resources

    '''<summary>
    '''  A strongly-typed resource class, for looking up localized strings, etc.
    '''</summary>
    <Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Resources.Tools.StronglyTypedResourceBuilder", "4.0.0.0"),  _
     Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
     Global.System.Runtime.CompilerServices.CompilerGeneratedAttribute(),  _
     Global.Microsoft.VisualBasic.HideModuleNameAttribute()>  _
    Friend Module Resources

        '''<summary>
        '''  Looks up a localized string similar to New form.
        '''</summary>
        Friend ReadOnly Property Form__varForm() As String
            Get
                Return Global.LabAdmin.Resources2.ResourceManager.GetString("Form__varForm")
            End Get
        End Property

        '''<summary>
        '''  Looks up a localized string similar to Form Designer - .
        '''</summary>
        Friend ReadOnly Property Form__varFormDesigner() As String
            Get
                Return Global.LabAdmin.Resources2.ResourceManager.GetString("Form__varFormDesigner")
            End Get
        End Property
    End Module
End Namespace
