Imports System.ComponentModel


Public Class OptionConverter
    Inherits StringConverter


    Private _binding As Binding
    Private _fieldNames As New List(Of String)

    ''' <summary>
    ''' _binding must already be set by GetStandardValuesSupported; before that it is Nothing.
    ''' </summary>
    Private Sub UpdateFieldNames()
        _fieldNames.Clear()
        For Each f In _binding.Fields
            _fieldNames.Add(f.Name)
        Next
    End Sub



    ''' <summary>
    ''' A field is shown in the grid by its Name.
    ''' </summary>
    Public Overrides Function ConvertTo(context As ITypeDescriptorContext, culture As Globalization.CultureInfo, value As Object, destinationType As Type) As Object
        If destinationType Is GetType([String]) Then
            If TypeOf value Is Binding.FieldInfo Then
                Dim m As Binding.FieldInfo = DirectCast(value, Binding.FieldInfo)
                Return m.Name
            End If
        End If
        Return MyBase.ConvertTo(context, culture, value, destinationType)
    End Function

    Public Overrides Function CanConvertFrom(context As ITypeDescriptorContext, sourceType As Type) As Boolean
        If sourceType Is GetType([String]) Then Return True
        Return MyBase.CanConvertFrom(context, sourceType)
    End Function

    ''' <summary>
    ''' Text that matches a field name returns the matching key from _binding.Data. Other text
    ''' goes to StringConverter, which returns it unchanged.
    ''' </summary>
    Public Overrides Function ConvertFrom(context As ITypeDescriptorContext, culture As Globalization.CultureInfo, value As Object) As Object
        If TypeOf (value) Is String Then
            For Each m In _binding.Fields
                If m.Name = value Then
                    Return (From f In _binding.Data Where f.Key.Name = value Select f.Key).First
                End If
            Next
        End If
        Return MyBase.ConvertFrom(context, culture, value)
    End Function

    ''' <summary>
    ''' This takes the edited Binding from the context and refreshes the list. It returns False when
    ''' the instance is not a Binding.
    ''' </summary>
    Public Overrides Function GetStandardValuesSupported(context As ITypeDescriptorContext) As Boolean
        Try
            ' The handler goes on the edited Binding once, however often the grid asks.
            If _binding IsNot Nothing Then RemoveHandler _binding.PropertyChanged, AddressOf Binding_PropertyChanged
            _binding = context.Instance
            UpdateFieldNames()
            AddHandler _binding.PropertyChanged, AddressOf Binding_PropertyChanged
            Return True
        Catch : Return False : End Try
    End Function

    Public Overrides Function GetStandardValuesExclusive(context As ITypeDescriptorContext) As Boolean
        ' True limits the entry to the listed field names.
        Return True 'da false se vogliamo introdurre una stringa che pensiamo possa essere un nuovo elemento.. (in questo caso viene riaggiunta ogni qualvolta si clicca).
    End Function

    Public Overrides Function GetStandardValues(context As ITypeDescriptorContext) As TypeConverter.StandardValuesCollection
        Return New StandardValuesCollection(_fieldNames)
    End Function

    ''' <summary>
    ''' Rebuilds the choices whenever the Binding reports a change.
    ''' </summary>
    Private Sub Binding_PropertyChanged(sender As Object, e As PropertyChangedEventArgs)
        UpdateFieldNames()
    End Sub
End Class
