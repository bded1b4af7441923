Imports System.ComponentModel


Public Class OptionConverter
    Inherits StringConverter


    Private ds As Binding
    Private ils As New List(Of String)

    ''' <summary>
    ''' ds must already be set by GetStandardValuesSupported; before that it is Nothing.
    ''' </summary>
    Private Sub update()
        ils.Clear()
        For Each f In ds.Fields
            ils.Add(f.Name)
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
    ''' Text that matches a field name returns the matching key from ds.Data. Other text goes to
    ''' StringConverter, which returns it unchanged.
    ''' </summary>
    Public Overrides Function ConvertFrom(context As ITypeDescriptorContext, culture As Globalization.CultureInfo, value As Object) As Object
        Dim g = value
        If TypeOf (g) Is String Then
            For Each m In ds.Fields
                If m.Name = g Then
                    Return (From f In ds.Data Where f.Key.Name = g Select f.Key).First
                End If
            Next
        End If
        Return MyBase.ConvertFrom(context, culture, g)
    End Function

    ''' <summary>
    ''' This takes the edited Binding from the context and refreshes the list. It returns False when
    ''' the instance is not a Binding.
    ''' </summary>
    Public Overrides Function GetStandardValuesSupported(context As ITypeDescriptorContext) As Boolean
        Try
            ' The handler goes on the edited Binding once, however often the grid asks.
            If ds IsNot Nothing Then RemoveHandler ds.PropertyChanged, AddressOf pp
            ds = context.Instance
            update()
            AddHandler ds.PropertyChanged, AddressOf pp
            Return True
        Catch : Return False : End Try
    End Function

    Public Overrides Function GetStandardValuesExclusive(context As ITypeDescriptorContext) As Boolean
        ' True limits the entry to the listed field names.
        Return True 'da false se vogliamo introdurre una stringa che pensiamo possa essere un nuovo elemento.. (in questo caso viene riaggiunta ogni qualvolta si clicca).
    End Function

    Public Overrides Function GetStandardValues(context As ITypeDescriptorContext) As TypeConverter.StandardValuesCollection
        Return New StandardValuesCollection(ils)
    End Function

    ''' <summary>
    ''' Rebuilds the choices whenever the Binding reports a change.
    ''' </summary>
    Private Sub pp(sender As Object, e As PropertyChangedEventArgs)
        update()
    End Sub
End Class
