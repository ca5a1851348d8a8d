Option Strict On
Option Explicit On


Namespace My.Resources
    
    <Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Resources.Tools.StronglyTypedResourceBuilder", "2.0.0.0"),  _
     Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
     Global.System.Runtime.CompilerServices.CompilerGeneratedAttribute()>  _
    Friend Class ApplicationStringResources
        
        Private Shared resourceMan As Global.System.Resources.ResourceManager
        
        Private Shared resourceCulture As Global.System.Globalization.CultureInfo
        
        <Global.System.Diagnostics.CodeAnalysis.SuppressMessageAttribute("Microsoft.Performance", "CA1811:AvoidUncalledPrivateCode")>  _
        Friend Sub New()
            MyBase.New
        End Sub
        
        '<summary>
        '  Returns the cached ResourceManager instance used by this class.
        '</summary>
        <Global.System.ComponentModel.EditorBrowsableAttribute(Global.System.ComponentModel.EditorBrowsableState.Advanced)>  _
        Friend Shared ReadOnly Property ResourceManager() As Global.System.Resources.ResourceManager
            Get
                If Object.ReferenceEquals(resourceMan, Nothing) Then
                    Dim temp As Global.System.Resources.ResourceManager = New Global.System.Resources.ResourceManager("SoftLabel.ApplicationStringResources", GetType(ApplicationStringResources).Assembly)
                    resourceMan = temp
                End If
                Return resourceMan
            End Get
        End Property
        
        '<summary>
        '  Overrides the current thread's CurrentUICulture property for all
        '  resource lookups using this strongly typed resource class.
        '</summary>
        <Global.System.ComponentModel.EditorBrowsableAttribute(Global.System.ComponentModel.EditorBrowsableState.Advanced)>  _
        Friend Shared Property Culture() As Global.System.Globalization.CultureInfo
            Get
                Return resourceCulture
            End Get
            Set(ByVal value As Global.System.Globalization.CultureInfo)
                resourceCulture = value
            End Set
        End Property
        
        Friend Shared ReadOnly Property Barcode_UpdLine_MainText() As String
            Get
                Return ResourceManager.GetString("Barcode_UpdLine_MainText", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property Calib_UpdHN_MainText() As String
            Get
                Return ResourceManager.GetString("Calib_UpdHN_MainText", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property Calib_UpdHR_MainText() As String
            Get
                Return ResourceManager.GetString("Calib_UpdHR_MainText", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property Calib_UpdWN_MainText() As String
            Get
                Return ResourceManager.GetString("Calib_UpdWN_MainText", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property Calib_UpdWR_MainText() As String
            Get
                Return ResourceManager.GetString("Calib_UpdWR_MainText", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property Calib_UpdXO_MainText() As String
            Get
                Return ResourceManager.GetString("Calib_UpdXO_MainText", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property Calib_UpdXS_MainText() As String
            Get
                Return ResourceManager.GetString("Calib_UpdXS_MainText", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property Calib_UpdYO_MainText() As String
            Get
                Return ResourceManager.GetString("Calib_UpdYO_MainText", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property Calib_UpdYS_MainText() As String
            Get
                Return ResourceManager.GetString("Calib_UpdYS_MainText", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property COLOR_Aqua() As String
            Get
                Return ResourceManager.GetString("COLOR_Aqua", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property COLOR_Black() As String
            Get
                Return ResourceManager.GetString("COLOR_Black", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property COLOR_Blue() As String
            Get
                Return ResourceManager.GetString("COLOR_Blue", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property COLOR_BlueGray() As String
            Get
                Return ResourceManager.GetString("COLOR_BlueGray", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property COLOR_Bright_Green() As String
            Get
                Return ResourceManager.GetString("COLOR_Bright_Green", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property COLOR_Brown() As String
            Get
                Return ResourceManager.GetString("COLOR_Brown", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property COLOR_Dark_Blue() As String
            Get
                Return ResourceManager.GetString("COLOR_Dark_Blue", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property COLOR_Dark_Green() As String
            Get
                Return ResourceManager.GetString("COLOR_Dark_Green", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property COLOR_Dark_Red() As String
            Get
                Return ResourceManager.GetString("COLOR_Dark_Red", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property COLOR_Dark_Teal() As String
            Get
                Return ResourceManager.GetString("COLOR_Dark_Teal", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property COLOR_Dark_Yellow() As String
            Get
                Return ResourceManager.GetString("COLOR_Dark_Yellow", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property COLOR_Gold() As String
            Get
                Return ResourceManager.GetString("COLOR_Gold", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property COLOR_Gray25() As String
            Get
                Return ResourceManager.GetString("COLOR_Gray25", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property COLOR_Gray40() As String
            Get
                Return ResourceManager.GetString("COLOR_Gray40", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property COLOR_Gray50() As String
            Get
                Return ResourceManager.GetString("COLOR_Gray50", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property COLOR_Gray80() As String
            Get
                Return ResourceManager.GetString("COLOR_Gray80", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property COLOR_Green() As String
            Get
                Return ResourceManager.GetString("COLOR_Green", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property COLOR_Indigo() As String
            Get
                Return ResourceManager.GetString("COLOR_Indigo", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property COLOR_Light_Blue() As String
            Get
                Return ResourceManager.GetString("COLOR_Light_Blue", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property COLOR_Light_Green() As String
            Get
                Return ResourceManager.GetString("COLOR_Light_Green", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property COLOR_Light_Orange() As String
            Get
                Return ResourceManager.GetString("COLOR_Light_Orange", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property COLOR_Light_Turquoise() As String
            Get
                Return ResourceManager.GetString("COLOR_Light_Turquoise", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property COLOR_Light_Yellow() As String
            Get
                Return ResourceManager.GetString("COLOR_Light_Yellow", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property COLOR_Lime() As String
            Get
                Return ResourceManager.GetString("COLOR_Lime", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property COLOR_More_Colors() As String
            Get
                Return ResourceManager.GetString("COLOR_More_Colors", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property COLOR_Olive_Green() As String
            Get
                Return ResourceManager.GetString("COLOR_Olive_Green", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property COLOR_Orange() As String
            Get
                Return ResourceManager.GetString("COLOR_Orange", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property COLOR_Pale_Blue() As String
            Get
                Return ResourceManager.GetString("COLOR_Pale_Blue", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property COLOR_Pink() As String
            Get
                Return ResourceManager.GetString("COLOR_Pink", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property COLOR_Plum() As String
            Get
                Return ResourceManager.GetString("COLOR_Plum", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property COLOR_Red() As String
            Get
                Return ResourceManager.GetString("COLOR_Red", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property COLOR_Rose() As String
            Get
                Return ResourceManager.GetString("COLOR_Rose", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property COLOR_Sea_Green() As String
            Get
                Return ResourceManager.GetString("COLOR_Sea_Green", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property COLOR_Sky_Blue() As String
            Get
                Return ResourceManager.GetString("COLOR_Sky_Blue", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property COLOR_Tan() As String
            Get
                Return ResourceManager.GetString("COLOR_Tan", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property COLOR_Teal() As String
            Get
                Return ResourceManager.GetString("COLOR_Teal", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property COLOR_Transparent() As String
            Get
                Return ResourceManager.GetString("COLOR_Transparent", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property COLOR_Turquoise() As String
            Get
                Return ResourceManager.GetString("COLOR_Turquoise", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property COLOR_Violet() As String
            Get
                Return ResourceManager.GetString("COLOR_Violet", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property COLOR_White() As String
            Get
                Return ResourceManager.GetString("COLOR_White", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property COLOR_Yellow() As String
            Get
                Return ResourceManager.GetString("COLOR_Yellow", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property DB_BadConn() As String
            Get
                Return ResourceManager.GetString("DB_BadConn", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property DB_CannotConnect() As String
            Get
                Return ResourceManager.GetString("DB_CannotConnect", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property DB_CannotCreateCDKeys() As String
            Get
                Return ResourceManager.GetString("DB_CannotCreateCDKeys", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property DB_ChooseDSN() As String
            Get
                Return ResourceManager.GetString("DB_ChooseDSN", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property DB_ChooseTable() As String
            Get
                Return ResourceManager.GetString("DB_ChooseTable", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property DB_Columns() As String
            Get
                Return ResourceManager.GetString("DB_Columns", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property DB_ConfirmDelete() As String
            Get
                Return ResourceManager.GetString("DB_ConfirmDelete", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property DB_Connect() As String
            Get
                Return ResourceManager.GetString("DB_Connect", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property DB_Connected() As String
            Get
                Return ResourceManager.GetString("DB_Connected", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property DB_Disconnect() As String
            Get
                Return ResourceManager.GetString("DB_Disconnect", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property DB_Empty() As String
            Get
                Return ResourceManager.GetString("DB_Empty", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property DB_NotConnected() As String
            Get
                Return ResourceManager.GetString("DB_NotConnected", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property DB_Rows() As String
            Get
                Return ResourceManager.GetString("DB_Rows", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property DB_Table() As String
            Get
                Return ResourceManager.GetString("DB_Table", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property GridProp_UpdH_MainText() As String
            Get
                Return ResourceManager.GetString("GridProp_UpdH_MainText", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property GridProp_UpdW_MainText() As String
            Get
                Return ResourceManager.GetString("GridProp_UpdW_MainText", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property MAIN_Acquisition() As String
            Get
                Return ResourceManager.GetString("MAIN_Acquisition", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property MAIN_HatchForeColor() As String
            Get
                Return ResourceManager.GetString("MAIN_HatchForeColor", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property MAIN_LangChanged() As String
            Get
                Return ResourceManager.GetString("MAIN_LangChanged", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property MAIN_LightScribe() As String
            Get
                Return ResourceManager.GetString("MAIN_LightScribe", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property MAIN_LineStyle() As String
            Get
                Return ResourceManager.GetString("MAIN_LineStyle", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property MAIN_LineWidth() As String
            Get
                Return ResourceManager.GetString("MAIN_LineWidth", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property MAIN_LineWidthBad() As String
            Get
                Return ResourceManager.GetString("MAIN_LineWidthBad", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property MAIN_Mail() As String
            Get
                Return ResourceManager.GetString("MAIN_Mail", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property MAIN_MenuModelsManager() As String
            Get
                Return ResourceManager.GetString("MAIN_MenuModelsManager", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property MAIN_MenuNew() As String
            Get
                Return ResourceManager.GetString("MAIN_MenuNew", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property MAIN_NoLanguage() As String
            Get
                Return ResourceManager.GetString("MAIN_NoLanguage", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property MAIN_NotImplemented() As String
            Get
                Return ResourceManager.GetString("MAIN_NotImplemented", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property MAIN_Project() As String
            Get
                Return ResourceManager.GetString("MAIN_Project", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property MAIN_Properties() As String
            Get
                Return ResourceManager.GetString("MAIN_Properties", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property MAIN_Scan() As String
            Get
                Return ResourceManager.GetString("MAIN_Scan", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property MAIN_Searching() As String
            Get
                Return ResourceManager.GetString("MAIN_Searching", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property MAIN_TwainSource() As String
            Get
                Return ResourceManager.GetString("MAIN_TwainSource", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property MAIN_UseLightVer() As String
            Get
                Return ResourceManager.GetString("MAIN_UseLightVer", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property MDI_About_CDKey() As String
            Get
                Return ResourceManager.GetString("MDI_About_CDKey", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property MDI_About_DistrLic() As String
            Get
                Return ResourceManager.GetString("MDI_About_DistrLic", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property MDI_About_LightVer() As String
            Get
                Return ResourceManager.GetString("MDI_About_LightVer", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property MDI_About_Version() As String
            Get
                Return ResourceManager.GetString("MDI_About_Version", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property MDI_CannotCreate() As String
            Get
                Return ResourceManager.GetString("MDI_CannotCreate", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property MDI_CannotOpen() As String
            Get
                Return ResourceManager.GetString("MDI_CannotOpen", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property MDI_CannotSave() As String
            Get
                Return ResourceManager.GetString("MDI_CannotSave", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property MDI_Models() As String
            Get
                Return ResourceManager.GetString("MDI_Models", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property MDI_NoWindow() As String
            Get
                Return ResourceManager.GetString("MDI_NoWindow", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property MDI_Projects() As String
            Get
                Return ResourceManager.GetString("MDI_Projects", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property MDI_SaveOnClose() As String
            Get
                Return ResourceManager.GetString("MDI_SaveOnClose", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property Model() As String
            Get
                Return ResourceManager.GetString("Model", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property Model_AllCateg() As String
            Get
                Return ResourceManager.GetString("Model_AllCateg", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property Model_BadLayout() As String
            Get
                Return ResourceManager.GetString("Model_BadLayout", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property Model_CannotAddCateg() As String
            Get
                Return ResourceManager.GetString("Model_CannotAddCateg", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property Model_CannotAddModel() As String
            Get
                Return ResourceManager.GetString("Model_CannotAddModel", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property Model_CannotDeleteModel() As String
            Get
                Return ResourceManager.GetString("Model_CannotDeleteModel", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property Model_CannotLock() As String
            Get
                Return ResourceManager.GetString("Model_CannotLock", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property Model_CategExists() As String
            Get
                Return ResourceManager.GetString("Model_CategExists", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property Model_CategName() As String
            Get
                Return ResourceManager.GetString("Model_CategName", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property Model_CodeInUse() As String
            Get
                Return ResourceManager.GetString("Model_CodeInUse", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property Model_ConfirmDeleteCateg() As String
            Get
                Return ResourceManager.GetString("Model_ConfirmDeleteCateg", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property Model_ConfirmDeleteModel() As String
            Get
                Return ResourceManager.GetString("Model_ConfirmDeleteModel", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property Model_DeleteCateg() As String
            Get
                Return ResourceManager.GetString("Model_DeleteCateg", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property Model_DeleteModel() As String
            Get
                Return ResourceManager.GetString("Model_DeleteModel", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property Model_EditCategName() As String
            Get
                Return ResourceManager.GetString("Model_EditCategName", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property Model_EditDescr() As String
            Get
                Return ResourceManager.GetString("Model_EditDescr", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property Model_FormatNotSupported() As String
            Get
                Return ResourceManager.GetString("Model_FormatNotSupported", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property Model_Free() As String
            Get
                Return ResourceManager.GetString("Model_Free", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property Model_InsertCode() As String
            Get
                Return ResourceManager.GetString("Model_InsertCode", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property Model_InsertDescr() As String
            Get
                Return ResourceManager.GetString("Model_InsertDescr", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property Model_LayoutOK() As String
            Get
                Return ResourceManager.GetString("Model_LayoutOK", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property Model_NewCateg() As String
            Get
                Return ResourceManager.GetString("Model_NewCateg", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property Model_NewCategName() As String
            Get
                Return ResourceManager.GetString("Model_NewCategName", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property Model_NewDescr() As String
            Get
                Return ResourceManager.GetString("Model_NewDescr", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property Model_NewProject() As String
            Get
                Return ResourceManager.GetString("Model_NewProject", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property Model_NoModels() As String
            Get
                Return ResourceManager.GetString("Model_NoModels", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property Model_OutOfPage() As String
            Get
                Return ResourceManager.GetString("Model_OutOfPage", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property Model_SelectCateg() As String
            Get
                Return ResourceManager.GetString("Model_SelectCateg", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property Model_SelectCategOrEsc() As String
            Get
                Return ResourceManager.GetString("Model_SelectCategOrEsc", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property Model_StdBadFile() As String
            Get
                Return ResourceManager.GetString("Model_StdBadFile", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property Model_StdCannotMake() As String
            Get
                Return ResourceManager.GetString("Model_StdCannotMake", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property Model_StdConfirmDelete() As String
            Get
                Return ResourceManager.GetString("Model_StdConfirmDelete", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property Model_StdCreated() As String
            Get
                Return ResourceManager.GetString("Model_StdCreated", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property Model_StdVer() As String
            Get
                Return ResourceManager.GetString("Model_StdVer", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property Model_UpdBorder_MainText() As String
            Get
                Return ResourceManager.GetString("Model_UpdBorder_MainText", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property Model_UpdDim_MainText() As String
            Get
                Return ResourceManager.GetString("Model_UpdDim_MainText", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property Model_UpdMargin_MainText() As String
            Get
                Return ResourceManager.GetString("Model_UpdMargin_MainText", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property Model_UpdNumFmt_MainText() As String
            Get
                Return ResourceManager.GetString("Model_UpdNumFmt_MainText", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property Model_UpdPage_MainText() As String
            Get
                Return ResourceManager.GetString("Model_UpdPage_MainText", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property Model_UpdRound_MainText() As String
            Get
                Return ResourceManager.GetString("Model_UpdRound_MainText", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property Model_UpdSpacing_MainText() As String
            Get
                Return ResourceManager.GetString("Model_UpdSpacing_MainText", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property OBJ_Edit() As String
            Get
                Return ResourceManager.GetString("OBJ_Edit", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property OBJ_Select() As String
            Get
                Return ResourceManager.GetString("OBJ_Select", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property OBJ_Size() As String
            Get
                Return ResourceManager.GetString("OBJ_Size", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property PRJ_AllFiles() As String
            Get
                Return ResourceManager.GetString("PRJ_AllFiles", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property PRJ_CancelConfirm() As String
            Get
                Return ResourceManager.GetString("PRJ_CancelConfirm", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property PRJ_Card() As String
            Get
                Return ResourceManager.GetString("PRJ_Card", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property PRJ_CurvedTextAngle() As String
            Get
                Return ResourceManager.GetString("PRJ_CurvedTextAngle", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property PRJ_CurvedtextRotation() As String
            Get
                Return ResourceManager.GetString("PRJ_CurvedtextRotation", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property PRJ_DeleteCard() As String
            Get
                Return ResourceManager.GetString("PRJ_DeleteCard", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property PRJ_DeleteCardConfirm() As String
            Get
                Return ResourceManager.GetString("PRJ_DeleteCardConfirm", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property PRJ_ImageFileBad() As String
            Get
                Return ResourceManager.GetString("PRJ_ImageFileBad", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property PRJ_ImageFiles() As String
            Get
                Return ResourceManager.GetString("PRJ_ImageFiles", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property PRJ_Rotate() As String
            Get
                Return ResourceManager.GetString("PRJ_Rotate", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property PRJ_RotationAngle() As String
            Get
                Return ResourceManager.GetString("PRJ_RotationAngle", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property PRJ_RotationAngleBad() As String
            Get
                Return ResourceManager.GetString("PRJ_RotationAngleBad", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property PRN_BadPage() As String
            Get
                Return ResourceManager.GetString("PRN_BadPage", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property PRN_Calib() As String
            Get
                Return ResourceManager.GetString("PRN_Calib", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property PRN_CalibZero() As String
            Get
                Return ResourceManager.GetString("PRN_CalibZero", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property PRN_ProjectNotForCalib() As String
            Get
                Return ResourceManager.GetString("PRN_ProjectNotForCalib", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property Prop_UpdDim_MainText() As String
            Get
                Return ResourceManager.GetString("Prop_UpdDim_MainText", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property Prop_UpdMargin_MainText() As String
            Get
                Return ResourceManager.GetString("Prop_UpdMargin_MainText", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property Prop_UpdPos_MainText() As String
            Get
                Return ResourceManager.GetString("Prop_UpdPos_MainText", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property Prop_UpdRound_MainText() As String
            Get
                Return ResourceManager.GetString("Prop_UpdRound_MainText", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property Prop_UpdScale_MainText() As String
            Get
                Return ResourceManager.GetString("Prop_UpdScale_MainText", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property SqlFilter_ConfirmReplace() As String
            Get
                Return ResourceManager.GetString("SqlFilter_ConfirmReplace", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property SqlFilter_MissingData() As String
            Get
                Return ResourceManager.GetString("SqlFilter_MissingData", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property SqlOrderBy_Ascending() As String
            Get
                Return ResourceManager.GetString("SqlOrderBy_Ascending", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property SqlOrderBy_Descending() As String
            Get
                Return ResourceManager.GetString("SqlOrderBy_Descending", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property StatusBar_PositionXY() As String
            Get
                Return ResourceManager.GetString("StatusBar_PositionXY", resourceCulture)
            End Get
        End Property
    End Class
End Namespace
