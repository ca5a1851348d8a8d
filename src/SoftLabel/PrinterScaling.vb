' Keeps offset and scale settings for each printer and converts them to and from XML text.
' PrinterScaling holds PrinterScalingItem entries in an untyped list, which XmlSerializer writes
' as repeated elements, and its indexer finds an entry by printer name. SaveToXmlString and
' LoadFromXmlString are inverses, and on failure each returns an empty result instead of throwing.
Imports System.Xml
Imports System.Windows.Forms
Imports System.Xml.Serialization
Imports System.IO
<Serializable()> _
Public Class PrinterScalingItem
	Public PrinterName As String
	Public XOffset!
	Public YOffset!
	Public XScale!
	Public YScale!
	Public AutoCenter As Boolean
	''' <summary>
	''' These defaults leave output unchanged: zero offset, a scale of one and no centering.
	''' </summary>
	Sub New()
		XOffset = 0.0F
		YOffset = 0.0F
		XScale = 1.0F
		YScale = 1.0F
		AutoCenter = False

	End Sub
End Class

<Serializable()> _
Public Class PrinterScaling

	''' <summary>
	''' XmlSerializer needs this public parameterless constructor.
	''' </summary>
	Sub New()

	End Sub

	''' <summary>
	''' Names the item type so the serializer can write and read an untyped ArrayList.
	''' </summary>
	<XmlElement(GetType(PrinterScalingItem))> _
	Public Printers As New ArrayList

	' Indexed on PrinterName.
	Default Public ReadOnly Property Item(ByVal strPrintername As String) As PrinterScalingItem
		Get
			' Searches in order, so with duplicate names the earliest entry wins, and an unknown
			' name returns Nothing.
			For Each item1 As PrinterScalingItem In Printers
				If item1.PrinterName = strPrintername Then
					Return item1
				End If
			Next
			Return Nothing
		End Get
	End Property

	Public Function SaveToXmlString() As String
		Try
			' Data as XML.
			Dim oXmlSerializer As New XmlSerializer(GetType(PrinterScaling))
			Dim oStringWriter As New StringWriter()
			oXmlSerializer.Serialize(oStringWriter, Me)
			oStringWriter.Close()
			Return oStringWriter.ToString()
		Catch expError As Exception
			' Error dialogs appear only while a debugger is attached.
			If Debugger.IsAttached = True Then
				If MessageBox.Show(expError.Message & vbCrLf & "Show internal error?", "Save Error", MessageBoxButtons.YesNo, MessageBoxIcon.Question) = DialogResult.Yes Then
					MessageBox.Show(IIf(expError.InnerException Is Nothing, expError, expError.InnerException).ToString(), "Internal Error", MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
				End If
			End If
			' Callers see an empty string on failure.
			Return ""
		End Try
	End Function

	Public Shared Function LoadFromXmlString(ByVal strXml As String) As PrinterScaling
		Try
			' Printer scaling as XML.
			Dim oXmlSerializer As New XmlSerializer(GetType(PrinterScaling))
			Dim oStringReader As New StringReader(strXml)
			Dim oPrinterScaling As PrinterScaling = CType(oXmlSerializer.Deserialize(oStringReader), PrinterScaling)
			oStringReader.Close()
			Return oPrinterScaling
		Catch expError As Exception
			If Debugger.IsAttached = True Then
				' Empty input fails without a dialog.
				If strXml <> "" Then
					If MessageBox.Show(expError.Message & vbCrLf & "Show internal error?", "Save Error", MessageBoxButtons.YesNo, MessageBoxIcon.Question) = DialogResult.Yes Then
						MessageBox.Show(IIf(expError.InnerException Is Nothing, expError, expError.InnerException).ToString(), "Internal Error", MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
					End If
				End If
			End If
		End Try
		' Reached only when deserialization failed.
		Return Nothing
	End Function

End Class
