Imports System.Reflection
Imports System.Windows.Forms
Imports LabEngine
Imports Xunit

' In-process: the form is not shown, because its Load stops at a hidden string (LoadDocuments).
Public Class LabSetupTests

    ''' <summary>
    ''' Searches the whole control tree by name; Single throws unless exactly one control has that
    ''' name.
    ''' </summary>
    Private Shared Function Find(Of T As Control)(form As Control, name As String) As T
        Return CType(form.Controls.Find(name, True).Single, T)
    End Function

    ''' <summary>
    ''' Calls a private instance method by name, so handlers can run on a form that is never shown.
    ''' </summary>
    Private Shared Function Run(form As Control, method As String, ParamArray args() As Object) As Object
        Return form.GetType.GetMethod(method, BindingFlags.NonPublic Or BindingFlags.Instance).Invoke(form, args)
    End Function

    ''' <summary>
    ''' Raises Click through OnClick, because PerformClick ignores buttons that cannot be selected,
    ''' as on a form that is not shown.
    ''' </summary>
    Private Shared Sub Click(button As Button)
        GetType(Control).GetMethod("OnClick", BindingFlags.NonPublic Or BindingFlags.Instance).Invoke(button, {EventArgs.Empty})
    End Sub

    <Fact>
    Public Sub TaxesAddDeleteOnlyWithOneSelectedRowAndReformatEditedValues()
        Using f As New LabSetup.FormMain
            Dim list = Find(Of AdvancedListView)(f, "AdvancedListViewTaxes")
            Dim delete = Find(Of Button)(f, "ButtonDeleteTax")
            ' Reading Handle creates the list's window without showing the form.
            Assert.NotEqual(IntPtr.Zero, list.Handle)
            Click(Find(Of Button)(f, "ButtonAddTax"))
            Click(Find(Of Button)(f, "ButtonAddTax"))
            Assert.Equal(2, list.Items.Count)
            list.Items(0).Selected = True
            list.Items(1).Selected = True
            ' Delete needs exactly one selected row, so two selected rows disable it.
            Assert.False(delete.Enabled)
            list.Items(0).Selected = False
            Assert.True(delete.Enabled)
            Click(delete)
            Assert.Equal(1, list.Items.Count)
            Dim value = list.Items(0).SubItems(1)
            value.Text = "12.50"
            ' Calls the handler directly with the old value "0" and the new value "12.50".
            Run(f, "OnTaxSubItemChanged", list, New AdvancedListView.SubItemChangedEventArgs(value, "0", "12.50"))
            ' The edited value is parsed and written back in the current culture's format, so
            ' "12.50" becomes 12.5 in that format.
            Assert.Equal(12.5.ToString(), value.Text)
        End Using
    End Sub

    <Fact>
    Public Sub TypingALicenseKeyStoresItAndAWrongKeyStaysUnlicensed()
        Using f As New LabSetup.FormMain
            Dim settings As New MainSettings
            ' Sets the form's private settings field, so typing in the key box writes into this
            ' object.
            f.GetType.GetField("_mainSettings", BindingFlags.NonPublic Or BindingFlags.Instance).SetValue(f, settings)
            Find(Of TextBox)(f, "TextBoxLicenseKey").Text = "0123456789ABCDEF"
            Assert.Equal("0123456789ABCDEF", settings.LicenseKey)
            ' The key is stored exactly as typed even though it is not a valid license, and the
            ' settings stay unlicensed.
            Assert.False(settings.IsLicensed)
        End Using
    End Sub

End Class
