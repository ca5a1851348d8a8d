''' <summary>
''' Wraps an up-down number field and two labels into one control for entering a single dimension: a
''' caption label, the numeric field and a unit label. Each property passes straight through to one
''' of the inner controls, so this control keeps no state of its own. Value is the one property that
''' adds logic, clamping its input before storing it. Changes in the inner field are passed on
''' through this control's own ValueChanged event.
''' </summary>
Public Class DimensionUpDown

    Public Event ValueChanged(ByVal sender As Object, ByVal e As System.EventArgs)

#Region " Properties "

    ' ---------------------------------------------------------------------
    Public Property MainLabeltext() As String
        Get
            Return Me.lblDimension.Text
        End Get
        Set(ByVal value As String)
            Me.lblDimension.Text = value
        End Set
    End Property

    ' ---------------------------------------------------------------------
    Public Property UnitLabelText() As String
        Get
            Return Me.lblUnit.Text
        End Get
        Set(ByVal value As String)
            Me.lblUnit.Text = value
        End Set
    End Property

    ' ---------------------------------------------------------------------
    Public Property Value() As Decimal
        Get
            Return Me.updwDimension.Value
        End Get
        Set(ByVal value As Decimal)
            ' Out-of-range input is pulled to the nearest bound instead of being passed on. For
            ' example, with Minimum 0 and Maximum 100, a value of 150 is stored as 100 and -5 as
            ' 0. Set Minimum and Maximum before Value, or the value is clamped against the old
            ' range.
            If value < Me.Minimum Then
                value = Me.Minimum
            ElseIf value > Me.Maximum Then
                value = Me.Maximum
            End If
            Me.updwDimension.Value = value
        End Set
    End Property

    ' ---------------------------------------------------------------------
    Public Property Minimum() As Decimal
        Get
            Return Me.updwDimension.Minimum
        End Get
        Set(ByVal value As Decimal)
            Me.updwDimension.Minimum = value
        End Set
    End Property

    ' ---------------------------------------------------------------------
    Public Property Maximum() As Decimal
        Get
            Return Me.updwDimension.Maximum
        End Get
        Set(ByVal value As Decimal)
            Me.updwDimension.Maximum = value
        End Set
    End Property

    ' ---------------------------------------------------------------------
    Public Property Increment() As Decimal
        Get
            Return Me.updwDimension.Increment
        End Get
        Set(ByVal value As Decimal)
            Me.updwDimension.Increment = value
        End Set
    End Property

    ' ---------------------------------------------------------------------
    Public Property DecimalPlaces() As Integer
        Get
            Return Me.updwDimension.DecimalPlaces
        End Get
        Set(ByVal value As Integer)
            Me.updwDimension.DecimalPlaces = value
        End Set
    End Property

    ' ---------------------------------------------------------------------
    Public Property MainLabelVisible As Boolean
        Get
            Return Me.lblDimension.Visible
        End Get
        Set(ByVal value As Boolean)
            Me.lblDimension.Visible = value
        End Set
    End Property

#End Region

    ' ---------------------------------------------------------------------
    Private Sub updwDimension_ValueChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles updwDimension.ValueChanged
        ' The forwarded sender is the inner up-down field, not this control, so handlers that
        ' inspect sender get the inner field.
        RaiseEvent ValueChanged(sender, e)
    End Sub

End Class
