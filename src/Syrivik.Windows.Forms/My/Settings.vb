Option Strict On
Option Explicit On

Namespace My

    ''' <summary>
    ''' The library's own user settings: the print preview's zoom (0 = automatic), pages across and
    ''' down and start page, and the windows' places. The library is no WindowsForms application, so it saves them itself on
    ''' each change.
    ''' </summary>
    Partial Friend NotInheritable Class MySettings

        ''' <summary>
        ''' Each property reads and writes the stored value by its name through the settings
        ''' indexer; the name string must match the property's name, and CType unboxes the stored
        ''' value.
        ''' </summary>
        <Global.System.Configuration.UserScopedSettingAttribute(), Global.System.Configuration.DefaultSettingValueAttribute("0")> _
        Public Property Zoom() As Double
            Get
                Return CType(Me("Zoom"), Double)
            End Get
            Set(ByVal value As Double)
                Me("Zoom") = value
            End Set
        End Property

        ''' <summary>
        ''' Rows, Columns and Page each start at 1 until the user changes them.
        ''' </summary>
        <Global.System.Configuration.UserScopedSettingAttribute(), Global.System.Configuration.DefaultSettingValueAttribute("1")> _
        Public Property Rows() As Integer
            Get
                Return CType(Me("Rows"), Integer)
            End Get
            Set(ByVal value As Integer)
                Me("Rows") = value
            End Set
        End Property

        <Global.System.Configuration.UserScopedSettingAttribute(), Global.System.Configuration.DefaultSettingValueAttribute("1")> _
        Public Property Columns() As Integer
            Get
                Return CType(Me("Columns"), Integer)
            End Get
            Set(ByVal value As Integer)
                Me("Columns") = value
            End Set
        End Property

        <Global.System.Configuration.UserScopedSettingAttribute(), Global.System.Configuration.DefaultSettingValueAttribute("1")> _
        Public Property Page() As Integer
            Get
                Return CType(Me("Page"), Integer)
            End Get
            Set(ByVal value As Integer)
                Me("Page") = value
            End Set
        End Property

        ''' <summary>
        ''' The places of the windows FormPositionSerializer keeps, one "key|x|y|width|height|state" a line.
        ''' </summary>
        <Global.System.Configuration.UserScopedSettingAttribute(), Global.System.Configuration.DefaultSettingValueAttribute("")> _
        Public Property FormPositions() As String
            Get
                ' Holds every kept window in one string, so FormPositionSerializer reads and
                ' rewrites it as a whole.
                Return CType(Me("FormPositions"), String)
            End Get
            Set(ByVal value As String)
                Me("FormPositions") = value
            End Set
        End Property

        ''' <summary>
        ''' Each setter assignment raises PropertyChanged, so setting several values in a row saves
        ''' once per assignment; Save writes all user-scoped values together.
        ''' </summary>
        Private Sub MySettings_PropertyChanged(ByVal sender As Object, ByVal e As Global.System.ComponentModel.PropertyChangedEventArgs) Handles Me.PropertyChanged
            Me.Save()
        End Sub
    End Class

    <Global.Microsoft.VisualBasic.HideModuleNameAttribute()> _
    Friend Module MySettingsProperty
        ''' <summary>
        ''' Gives library code My.Settings, the shared MySettings.Default instance, so every part of
        ''' the library reads and saves the same values.
        ''' </summary>
        Friend ReadOnly Property Settings() As Global.Syrivik.Windows.Forms.My.MySettings
            Get
                Return Global.Syrivik.Windows.Forms.My.MySettings.Default
            End Get
        End Property
    End Module
End Namespace
