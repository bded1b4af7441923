' Serves localized icons, bitmaps and strings, and keeps the main form's placement as per-user
' settings. Each resource property gets its resource name from StringResources.GetString with a
' fixed number, then asks one shared ResourceManager for it, passing whatever culture was last set
' through Culture. The settings class holds one synchronized instance, which My.Settings hands
' out. In a Windows Forms build, the first read of Default also hooks the application's Shutdown
' event, so the settings can be saved on exit.
Option Explicit On
Imports System.ComponentModel
Imports System.Globalization
Imports System.Resources


Namespace LabResults

''' <summary>
''' A strongly-typed resource class, for looking up localized strings, etc.
''' </summary>
<Global.System.Diagnostics.DebuggerNonUserCodeAttribute(), _
 Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Resources.Tools.StronglyTypedResourceBuilder", "4.0.0.0"), _
 Global.Microsoft.VisualBasic.HideModuleNameAttribute()> _
Friend Module LabResources

    ''' <summary>
    ''' Starts as Nothing and is filled on the first read of ResourceManager; every later lookup
    ''' reuses that instance.
    ''' </summary>
    Private resourceMan As Global.System.Resources.ResourceManager

    ''' <summary>
    ''' Stays Nothing until Culture is set; a Nothing culture makes ResourceManager fall back to the
    ''' current thread's UI culture.
    ''' </summary>
    Private resourceCulture As Global.System.Globalization.CultureInfo

    '<summary>
    '  Returns the cached ResourceManager instance used by this class.
    '</summary>
    <Global.System.ComponentModel.EditorBrowsableAttribute(Global.System.ComponentModel.EditorBrowsableState.Advanced)> _
    Friend ReadOnly Property ResourceManager() As Global.System.Resources.ResourceManager
        Get
            ' Only the first call builds the manager, which loads from this module's own assembly
            ' under the base name returned by StringResources.GetString.
            If Object.ReferenceEquals(resourceMan, Nothing) Then
                Dim temp As Global.System.Resources.ResourceManager = New Global.System.Resources.ResourceManager(StringResources.GetString(2780), GetType(LabResources).Assembly)
                resourceMan = temp
            End If
            Return resourceMan
        End Get
    End Property

    '<summary>
    '  Overrides the current thread's CurrentUICulture property for all
    '  resource lookups using this strongly typed resource class.
    '</summary>
    <Global.System.ComponentModel.EditorBrowsableAttribute(Global.System.ComponentModel.EditorBrowsableState.Advanced)> _
    Friend Property Culture() As Global.System.Globalization.CultureInfo
        Get
            ' Returns the override only, not the culture in effect, so Nothing here means no
            ' override was set.
            Return resourceCulture
        End Get
        Set(ByVal value As Global.System.Globalization.CultureInfo)
            ' Takes effect for every later property read, since each accessor passes
            ' resourceCulture to the lookup; values read earlier are not refreshed.
            resourceCulture = value
        End Set
    End Property

    Friend ReadOnly Property LabAdminIcon1() As System.Drawing.Icon
        Get
            ' GetObject returns Nothing for an unknown name, and CType passes Nothing through, so
            ' a missing icon yields Nothing rather than an error; a resource of another type makes
            ' CType throw InvalidCastException.
            Dim obj As Object = ResourceManager.GetObject(StringResources.GetString(2821), resourceCulture)
            Return CType(obj, System.Drawing.Icon)
        End Get
    End Property

    Friend ReadOnly Property LabAdminIcon2() As System.Drawing.Icon
        Get
            ' Same lookup pattern as LabAdminIcon1, with its own name number.
            Dim obj As Object = ResourceManager.GetObject(StringResources.GetString(2848), resourceCulture)
            Return CType(obj, System.Drawing.Icon)
        End Get
    End Property

    Friend ReadOnly Property LabAdminLogo() As System.Drawing.Bitmap
        Get
            ' Bitmap lookups follow the icon rule: a missing name gives Nothing, and a stored
            ' value of another type throws on the cast.
            Dim obj As Object = ResourceManager.GetObject(StringResources.GetString(2875), resourceCulture)
            Return CType(obj, System.Drawing.Bitmap)
        End Get
    End Property

    Friend ReadOnly Property Login_6031() As System.Drawing.Bitmap
        Get
            Dim obj As Object = ResourceManager.GetObject(StringResources.GetString(2900), resourceCulture)
            Return CType(obj, System.Drawing.Bitmap)
        End Get
    End Property

    Friend ReadOnly Property StdStrAge() As String
        Get
            ' GetString returns Nothing when the name is absent and throws
            ' InvalidOperationException when the stored value is not a string; every StdStr
            ' property below behaves the same way.
            Return ResourceManager.GetString(StringResources.GetString(2921), resourceCulture)
        End Get
    End Property

    Friend ReadOnly Property StdStrAskSave() As String
        Get
            Return ResourceManager.GetString(StringResources.GetString(2940), resourceCulture)
        End Get
    End Property

    Friend ReadOnly Property StdStrClient() As String
        Get
            Return ResourceManager.GetString(StringResources.GetString(2967), resourceCulture)
        End Get
    End Property

    Friend ReadOnly Property StdStrDoctor() As String
        Get
            Return ResourceManager.GetString(StringResources.GetString(2992), resourceCulture)
        End Get
    End Property

    Friend ReadOnly Property StdStrForm() As String
        Get
            Return ResourceManager.GetString(StringResources.GetString(3017), resourceCulture)
        End Get
    End Property

    Friend ReadOnly Property StdStrFormBusy() As String
        Get
            Return ResourceManager.GetString(StringResources.GetString(3038), resourceCulture)
        End Get
    End Property

    Friend ReadOnly Property StdStrFormCorrupted() As String
        Get
            Return ResourceManager.GetString(StringResources.GetString(3067), resourceCulture)
        End Get
    End Property

    Friend ReadOnly Property StdStrInUse() As String
        Get
            Return ResourceManager.GetString(StringResources.GetString(3106), resourceCulture)
        End Get
    End Property

    Friend ReadOnly Property StdStrInvalidCredentials() As String
        Get
            Return ResourceManager.GetString(StringResources.GetString(3129), resourceCulture)
        End Get
    End Property

    Friend ReadOnly Property StdStrInvalidPassword() As String
        Get
            Return ResourceManager.GetString(StringResources.GetString(3178), resourceCulture)
        End Get
    End Property

    Friend ReadOnly Property StdStrMulti() As String
        Get
            Return ResourceManager.GetString(StringResources.GetString(3221), resourceCulture)
        End Get
    End Property

    Friend ReadOnly Property StdStrNA() As String
        Get
            Return ResourceManager.GetString(StringResources.GetString(3244), resourceCulture)
        End Get
    End Property

    Friend ReadOnly Property StdStrPending() As String
        Get
            Return ResourceManager.GetString(StringResources.GetString(3261), resourceCulture)
        End Get
    End Property

    Friend ReadOnly Property StdStrRecord() As String
        Get
            Return ResourceManager.GetString(StringResources.GetString(3288), resourceCulture)
        End Get
    End Property

    Friend ReadOnly Property StdStrSigned() As String
        Get
            Return ResourceManager.GetString(StringResources.GetString(3313), resourceCulture)
        End Get
    End Property

    Friend ReadOnly Property StdStrSignOperator() As String
        Get
            Return ResourceManager.GetString(StringResources.GetString(3338), resourceCulture)
        End Get
    End Property

    Friend ReadOnly Property StdStrText() As String
        Get
            Return ResourceManager.GetString(StringResources.GetString(3375), resourceCulture)
        End Get
    End Property

    Friend ReadOnly Property StdStrYesNo() As String
        Get
            ' Like the others, this reads the resource afresh on each access instead of caching
            ' the text, so a Culture change shows up at once.
            Return ResourceManager.GetString(StringResources.GetString(3396), resourceCulture)
        End Get
    End Property
End Module
End Namespace

Namespace My
<Global.System.CodeDom.Compiler.GeneratedCodeAttribute("Microsoft.VisualStudio.Editors.SettingsDesigner.SettingsSingleFileGenerator", "11.0.0.0"), _
 Global.System.ComponentModel.EditorBrowsableAttribute(Global.System.ComponentModel.EditorBrowsableState.Advanced)> _
Partial Friend NotInheritable Class MySettings
    Inherits Global.System.Configuration.ApplicationSettingsBase

    ''' <summary>
    ''' Built once when the class is first used; Synchronized wraps it so that reads and writes
    ''' through the indexer are serialized across threads.
    ''' </summary>
    Private Shared defaultInstance As MySettings = CType(Global.System.Configuration.ApplicationSettingsBase.Synchronized(New MySettings), MySettings)

#Region "My.Settings Auto-Save Functionality"
#If _MyType = "WindowsForms" Then
    ''' <summary>
    ''' Records whether AutoSaveSettings is already attached to Shutdown, so the handler is added
    ''' only once.
    ''' </summary>
    Private Shared addedHandler As Boolean

    Private Shared addedHandlerLockObject As New Object

    <Global.System.Diagnostics.DebuggerNonUserCodeAttribute(), Global.System.ComponentModel.EditorBrowsableAttribute(Global.System.ComponentModel.EditorBrowsableState.Advanced)> _
    Private Shared Sub AutoSaveSettings(ByVal sender As Global.System.Object, ByVal e As Global.System.EventArgs)
        ' Saves only when the application's SaveMySettingsOnExit option is on; otherwise changes
        ' made during the run are lost at shutdown unless Save is called elsewhere.
        If My.Application.SaveMySettingsOnExit Then
            My.Settings.Save()
        End If
    End Sub
#End If
#End Region

    Public Shared ReadOnly Property [Default]() As MySettings
        Get

#If _MyType = "WindowsForms" Then
        ' Double-checked test: the outer check skips the lock once the handler exists, and the
        ' inner check stops two threads that both passed the outer one from attaching it twice,
        ' which would save twice.
        If Not addedHandler Then
            SyncLock addedHandlerLockObject
                If Not addedHandler Then
                    AddHandler My.Application.Shutdown, AddressOf AutoSaveSettings
                    addedHandler = True
                End If
            End SyncLock
        End If
#End If
            Return defaultInstance
        End Get
    End Property

    ''' <summary>
    ''' User-scoped, so Save writes it per user; with no stored value, the default text "0, 0" is
    ''' converted to a Point at (0, 0).
    ''' </summary>
    <Global.System.Configuration.UserScopedSettingAttribute(), _
     Global.System.Diagnostics.DebuggerNonUserCodeAttribute(), _
     Global.System.Configuration.DefaultSettingValueAttribute("0, 0")> _
    Public Property FormMainLocation() As Global.System.Drawing.Point
        Get
            ' The indexer returns Object, which CType unboxes. The getter and setter must use the
            ' same name number, or a saved value would never be read back.
            Return CType(Me(Global.LabResults.StringResources.GetString(3419)), Global.System.Drawing.Point)
        End Get
        Set(ByVal value As Global.System.Drawing.Point)
            Me(Global.LabResults.StringResources.GetString(3419)) = value
        End Set
    End Property

    <Global.System.Configuration.UserScopedSettingAttribute(), _
     Global.System.Diagnostics.DebuggerNonUserCodeAttribute(), _
     Global.System.Configuration.DefaultSettingValueAttribute("1024, 768")> _
    Public Property FormMainSize() As Global.System.Drawing.Size
        Get
            ' With no stored value, the default "1024, 768" becomes a Size 1024 wide and 768 high.
            Return CType(Me(Global.LabResults.StringResources.GetString(3452)), Global.System.Drawing.Size)
        End Get
        Set(ByVal value As Global.System.Drawing.Size)
            Me(Global.LabResults.StringResources.GetString(3452)) = value
        End Set
    End Property

    <Global.System.Configuration.UserScopedSettingAttribute(), _
     Global.System.Diagnostics.DebuggerNonUserCodeAttribute(), _
     Global.System.Configuration.DefaultSettingValueAttribute("0")> _
    Public Property FormMainState() As Integer
        Get
            ' Stored as a plain Integer, with default 0 when nothing has been saved.
            Return CType(Me(Global.LabResults.StringResources.GetString(3477)), Integer)
        End Get
        Set(ByVal value As Integer)
            Me(Global.LabResults.StringResources.GetString(3477)) = value
        End Set
    End Property
End Class
End Namespace

Namespace My
<Global.System.Diagnostics.DebuggerNonUserCodeAttribute(), _
 Global.Microsoft.VisualBasic.HideModuleNameAttribute()> _
Friend Module MySettingsProperty

    <Global.System.ComponentModel.Design.HelpKeywordAttribute("My.Settings")> _
    Friend ReadOnly Property Settings() As Global.My.MySettings
        Get
            ' Going through Default rather than a field means the first use of My.Settings also
            ' registers the shutdown auto-save in Windows Forms builds.
            Return Global.My.MySettings.Default
        End Get
    End Property
End Module
End Namespace
