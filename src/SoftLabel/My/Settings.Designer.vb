Option Strict On
Option Explicit On


Namespace My
    
    <Global.System.Runtime.CompilerServices.CompilerGeneratedAttribute(),  _
     Global.System.CodeDom.Compiler.GeneratedCodeAttribute("Microsoft.VisualStudio.Editors.SettingsDesigner.SettingsSingleFileGenerator", "9.0.0.0"),  _
     Global.System.ComponentModel.EditorBrowsableAttribute(Global.System.ComponentModel.EditorBrowsableState.Advanced)>  _
    Partial Friend NotInheritable Class MySettings
        Inherits Global.System.Configuration.ApplicationSettingsBase
        
        Private Shared defaultInstance As MySettings = CType(Global.System.Configuration.ApplicationSettingsBase.Synchronized(New MySettings()),MySettings)
        
#Region "My.Settings Auto-Save Functionality"
#If _MyType = "WindowsForms" Then
    Private Shared addedHandler As Boolean

    Private Shared addedHandlerLockObject As New Object

    <Global.System.Diagnostics.DebuggerNonUserCodeAttribute(), Global.System.ComponentModel.EditorBrowsableAttribute(Global.System.ComponentModel.EditorBrowsableState.Advanced)> _
    Private Shared Sub AutoSaveSettings(ByVal sender As Global.System.Object, ByVal e As Global.System.EventArgs)
        If My.Application.SaveMySettingsOnExit Then
            My.Settings.Save()
        End If
    End Sub
#End If
#End Region
        
        Public Shared ReadOnly Property [Default]() As MySettings
            Get
                
#If _MyType = "WindowsForms" Then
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
        
        <Global.System.Configuration.UserScopedSettingAttribute(),  _
         Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.Configuration.DefaultSettingValueAttribute("False")>  _
        Public Property PreviewNotPrintableObjects() As Boolean
            Get
                Return CType(Me("PreviewNotPrintableObjects"),Boolean)
            End Get
            Set
                Me("PreviewNotPrintableObjects") = value
            End Set
        End Property
        
        <Global.System.Configuration.UserScopedSettingAttribute(),  _
         Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.Configuration.DefaultSettingValueAttribute("")>  _
        Public Property LastDateFormat() As String
            Get
                Return CType(Me("LastDateFormat"),String)
            End Get
            Set
                Me("LastDateFormat") = value
            End Set
        End Property
        
        <Global.System.Configuration.UserScopedSettingAttribute(),  _
         Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.Configuration.DefaultSettingValueAttribute("")>  _
        Public Property PrinterScaling() As String
            Get
                Return CType(Me("PrinterScaling"),String)
            End Get
            Set
                Me("PrinterScaling") = value
            End Set
        End Property
        
        <Global.System.Configuration.UserScopedSettingAttribute(),  _
         Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.Configuration.DefaultSettingValueAttribute("")>  _
        Public Property CDKey() As String
            Get
                Return CType(Me("CDKey"),String)
            End Get
            Set
                Me("CDKey") = value
            End Set
        End Property
        
        <Global.System.Configuration.UserScopedSettingAttribute(),  _
         Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.Configuration.DefaultSettingValueAttribute("")>  _
        Public Property CultureCode() As String
            Get
                Return CType(Me("CultureCode"),String)
            End Get
            Set
                Me("CultureCode") = value
            End Set
        End Property
        
        <Global.System.Configuration.UserScopedSettingAttribute(),  _
         Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.Configuration.DefaultSettingValueAttribute("Black")>  _
        Public Property DefaultLineColor() As Global.System.Drawing.Color
            Get
                Return CType(Me("DefaultLineColor"),Global.System.Drawing.Color)
            End Get
            Set
                Me("DefaultLineColor") = value
            End Set
        End Property
        
        <Global.System.Configuration.UserScopedSettingAttribute(),  _
         Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.Configuration.DefaultSettingValueAttribute("Transparent")>  _
        Public Property DefaultFillColor() As Global.System.Drawing.Color
            Get
                Return CType(Me("DefaultFillColor"),Global.System.Drawing.Color)
            End Get
            Set
                Me("DefaultFillColor") = value
            End Set
        End Property
        
        <Global.System.Configuration.UserScopedSettingAttribute(),  _
         Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.Configuration.DefaultSettingValueAttribute("0.393700778")>  _
        Public Property DefaultPenWidth() As Single
            Get
                Return CType(Me("DefaultPenWidth"),Single)
            End Get
            Set
                Me("DefaultPenWidth") = value
            End Set
        End Property
        
        <Global.System.Configuration.UserScopedSettingAttribute(),  _
         Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.Configuration.DefaultSettingValueAttribute("Transparent")>  _
        Public Property DefaultTextBorderColor() As Global.System.Drawing.Color
            Get
                Return CType(Me("DefaultTextBorderColor"),Global.System.Drawing.Color)
            End Get
            Set
                Me("DefaultTextBorderColor") = value
            End Set
        End Property
        
        <Global.System.Configuration.UserScopedSettingAttribute(),  _
         Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.Configuration.DefaultSettingValueAttribute("Transparent")>  _
        Public Property DefaultTextFillColor() As Global.System.Drawing.Color
            Get
                Return CType(Me("DefaultTextFillColor"),Global.System.Drawing.Color)
            End Get
            Set
                Me("DefaultTextFillColor") = value
            End Set
        End Property
        
        <Global.System.Configuration.UserScopedSettingAttribute(),  _
         Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.Configuration.DefaultSettingValueAttribute("0.393700778")>  _
        Public Property DefaultTextBorderWidth() As Single
            Get
                Return CType(Me("DefaultTextBorderWidth"),Single)
            End Get
            Set
                Me("DefaultTextBorderWidth") = value
            End Set
        End Property
        
        <Global.System.Configuration.UserScopedSettingAttribute(),  _
         Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.Configuration.DefaultSettingValueAttribute("True")>  _
        Public Property AddImageImmediately() As Boolean
            Get
                Return CType(Me("AddImageImmediately"),Boolean)
            End Get
            Set
                Me("AddImageImmediately") = value
            End Set
        End Property
        
        <Global.System.Configuration.UserScopedSettingAttribute(),  _
         Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.Configuration.DefaultSettingValueAttribute("")>  _
        Public Property DefaultBarcodeXmlRepresentation() As String
            Get
                Return CType(Me("DefaultBarcodeXmlRepresentation"),String)
            End Get
            Set
                Me("DefaultBarcodeXmlRepresentation") = value
            End Set
        End Property
        
        <Global.System.Configuration.UserScopedSettingAttribute(),  _
         Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.Configuration.DefaultSettingValueAttribute("")>  _
        Public Property ModelsDirectory() As String
            Get
                Return CType(Me("ModelsDirectory"),String)
            End Get
            Set
                Me("ModelsDirectory") = value
            End Set
        End Property
        
        <Global.System.Configuration.UserScopedSettingAttribute(),  _
         Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.Configuration.DefaultSettingValueAttribute("-1")>  _
        Public Property DefaultFillStyle() As Integer
            Get
                Return CType(Me("DefaultFillStyle"),Integer)
            End Get
            Set
                Me("DefaultFillStyle") = value
            End Set
        End Property
        
        <Global.System.Configuration.UserScopedSettingAttribute(),  _
         Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.Configuration.DefaultSettingValueAttribute("Transparent")>  _
        Public Property DefaultHatchForeColor() As Global.System.Drawing.Color
            Get
                Return CType(Me("DefaultHatchForeColor"),Global.System.Drawing.Color)
            End Get
            Set
                Me("DefaultHatchForeColor") = value
            End Set
        End Property
        
        <Global.System.Configuration.UserScopedSettingAttribute(),  _
         Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.Configuration.DefaultSettingValueAttribute("Transparent")>  _
        Public Property DefaultTextHatchForeColor() As Global.System.Drawing.Color
            Get
                Return CType(Me("DefaultTextHatchForeColor"),Global.System.Drawing.Color)
            End Get
            Set
                Me("DefaultTextHatchForeColor") = value
            End Set
        End Property
        
        <Global.System.Configuration.UserScopedSettingAttribute(),  _
         Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.Configuration.DefaultSettingValueAttribute("Solid")>  _
        Public Property DefaultLineStyle() As Global.System.Drawing.Drawing2D.DashStyle
            Get
                Return CType(Me("DefaultLineStyle"),Global.System.Drawing.Drawing2D.DashStyle)
            End Get
            Set
                Me("DefaultLineStyle") = value
            End Set
        End Property
        
        <Global.System.Configuration.UserScopedSettingAttribute(),  _
         Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.Configuration.DefaultSettingValueAttribute("Solid")>  _
        Public Property DefaultTextBorderStyle() As Global.System.Drawing.Drawing2D.DashStyle
            Get
                Return CType(Me("DefaultTextBorderStyle"),Global.System.Drawing.Drawing2D.DashStyle)
            End Get
            Set
                Me("DefaultTextBorderStyle") = value
            End Set
        End Property
        
        <Global.System.Configuration.UserScopedSettingAttribute(),  _
         Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.Configuration.DefaultSettingValueAttribute("-1")>  _
        Public Property DefaultTextFillStyle() As Integer
            Get
                Return CType(Me("DefaultTextFillStyle"),Integer)
            End Get
            Set
                Me("DefaultTextFillStyle") = value
            End Set
        End Property
        
        <Global.System.Configuration.UserScopedSettingAttribute(),  _
         Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.Configuration.DefaultSettingValueAttribute("True")>  _
        Public Property ShowRulers() As Boolean
            Get
                Return CType(Me("ShowRulers"),Boolean)
            End Get
            Set
                Me("ShowRulers") = value
            End Set
        End Property
        
        <Global.System.Configuration.UserScopedSettingAttribute(),  _
         Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.Configuration.DefaultSettingValueAttribute("True")>  _
        Public Property ShowPrintableArea() As Boolean
            Get
                Return CType(Me("ShowPrintableArea"),Boolean)
            End Get
            Set
                Me("ShowPrintableArea") = value
            End Set
        End Property
        
        <Global.System.Configuration.UserScopedSettingAttribute(),  _
         Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.Configuration.DefaultSettingValueAttribute("")>  _
        Public Property LastPrinterUsed() As String
            Get
                Return CType(Me("LastPrinterUsed"),String)
            End Get
            Set
                Me("LastPrinterUsed") = value
            End Set
        End Property
        
        <Global.System.Configuration.UserScopedSettingAttribute(),  _
         Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.Configuration.DefaultSettingValueAttribute("")>  _
        Public Property LastModelUsed() As String
            Get
                Return CType(Me("LastModelUsed"),String)
            End Get
            Set
                Me("LastModelUsed") = value
            End Set
        End Property
        
        <Global.System.Configuration.UserScopedSettingAttribute(),  _
         Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.Configuration.DefaultSettingValueAttribute("False")>  _
        Public Property LastModelRotate() As Boolean
            Get
                Return CType(Me("LastModelRotate"),Boolean)
            End Get
            Set
                Me("LastModelRotate") = value
            End Set
        End Property
        
        <Global.System.Configuration.UserScopedSettingAttribute(),  _
         Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.Configuration.DefaultSettingValueAttribute("True")>  _
        Public Property AutoNewProject() As Boolean
            Get
                Return CType(Me("AutoNewProject"),Boolean)
            End Get
            Set
                Me("AutoNewProject") = value
            End Set
        End Property
        
        <Global.System.Configuration.UserScopedSettingAttribute(),  _
         Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.Configuration.DefaultSettingValueAttribute("True")>  _
        Public Property CallUpgrade() As Boolean
            Get
                Return CType(Me("CallUpgrade"),Boolean)
            End Get
            Set
                Me("CallUpgrade") = value
            End Set
        End Property
        
        Public Const const_CDKEYSTABLE As String = "cdkeys"
        
        Public Const const_EditableInProjectPropertyName As String = "EditableInProject"
        
        Public Enum ActivationLevels
            
            Light = 0
            
            Full = 1
            
            Distributor = 2
            
            SyrivikInternal = 128 '(&H80)
            
            Mask = 131 '(&H83)
        End Enum
        
        Public Enum ForceDisable
            
            DB = 64 '(&H40)
            
            Models = 32 '(&H20)
            
            Print = 16 '(&H10)
        End Enum
        
        Public Const const_ForcedDisableDBQuery As String = "SELECT SN AS SerialNumber, PV AS ProductVersion, CK AS CDKey FROM (SELECT SerialNum"& _ 
            "ber+0 as SN, Left(ProductVersion,10) as PV, Left(CDKey,30) as CK FROM CDKeys) AS"& _ 
            " X"
        
        Public Const const_ProductCode As String = "PL01"
        
        Public ActivationLevel As ActivationLevels = ActivationLevels.Light
        
        Public ForceDisableDB As Boolean = False
        
        Public ForceDisableModels As Boolean = False
        
        Public ForceDisablePrint As Boolean = False
        
        Public DistributorCode As String = ""
        
        Public CDKEY_SerialNumber As Integer = 0
        
        Public HelpFile As String = Nothing
        
        Public DistributorHelpFile As String = Nothing
        
        Public SessionMeasurementUnit As Syrivik.Windows.Forms.AGE.AGEContext.MeasurementUnits = Syrivik.Windows.Forms.AGE.AGEContext.MeasurementUnits.Millimeters
        
        Public SessionMeasurementUnitSymbol As String = "mm"
    End Class
End Namespace

Namespace My
    
    <Global.Microsoft.VisualBasic.HideModuleNameAttribute(),  _
     Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
     Global.System.Runtime.CompilerServices.CompilerGeneratedAttribute()>  _
    Friend Module MySettingsProperty
        
        <Global.System.ComponentModel.Design.HelpKeywordAttribute("My.Settings")>  _
        Friend ReadOnly Property Settings() As Global.SoftLabel.My.MySettings
            Get
                Return Global.SoftLabel.My.MySettings.Default
            End Get
        End Property
    End Module
End Namespace
