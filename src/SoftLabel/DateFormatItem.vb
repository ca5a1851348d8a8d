Imports System.ComponentModel
Imports System.Globalization

''' <summary>
''' An item of DateFormatDialog's list of predefined formats. The .resx gives each one by its
''' format string alone, and the converter makes the list item from it.
''' </summary>
<TypeConverter(GetType(DateFormatItem.DateFormatItemConverter))> _
Public Class DateFormatItem
    Inherits ListViewItem

    Public Sub New(ByVal strFormat As String)
        MyBase.New(strFormat)
    End Sub

    Public Class DateFormatItemConverter
        Inherits TypeConverter

        Public Overrides Function CanConvertFrom(ByVal context As ITypeDescriptorContext, ByVal sourceType As Type) As Boolean
            Return sourceType Is GetType(String) OrElse MyBase.CanConvertFrom(context, sourceType)
        End Function

        Public Overrides Function ConvertFrom(ByVal context As ITypeDescriptorContext, ByVal culture As CultureInfo, ByVal value As Object) As Object
            If TypeOf value Is String Then Return New DateFormatItem(CStr(value))
            Return MyBase.ConvertFrom(context, culture, value)
        End Function
    End Class
End Class
