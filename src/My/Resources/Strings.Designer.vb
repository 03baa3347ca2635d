Option Strict On
Option Explicit On

Imports System

Namespace My.Resources
    
    '''<summary>
    '''  A strongly-typed resource class, for looking up localized strings, etc.
    '''</summary>
    <Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Resources.Tools.StronglyTypedResourceBuilder", "2.0.0.0"),  _
     Global.System.Diagnostics.DebuggerNonUserCodeAttribute()>  _
    Friend Class Strings
        
        Private Shared resourceMan As Global.System.Resources.ResourceManager
        
        Private Shared resourceCulture As Global.System.Globalization.CultureInfo
        
        <Global.System.Diagnostics.CodeAnalysis.SuppressMessageAttribute("Microsoft.Performance", "CA1811:AvoidUncalledPrivateCode")>  _
        Friend Sub New()
            MyBase.New
        End Sub
        
        '''<summary>
        '''  Returns the cached ResourceManager instance used by this class.
        '''</summary>
        <Global.System.ComponentModel.EditorBrowsableAttribute(Global.System.ComponentModel.EditorBrowsableState.Advanced)>  _
        Friend Shared ReadOnly Property ResourceManager() As Global.System.Resources.ResourceManager
            Get
                If Object.ReferenceEquals(resourceMan, Nothing) Then
                    Dim temp As Global.System.Resources.ResourceManager = New Global.System.Resources.ResourceManager("iGO_POI_Explorer.Strings", GetType(Strings).Assembly)
                    resourceMan = temp
                End If
                Return resourceMan
            End Get
        End Property
        
        '''<summary>
        '''  Overrides the current thread's CurrentUICulture property for all
        '''  resource lookups using this strongly typed resource class.
        '''</summary>
        <Global.System.ComponentModel.EditorBrowsableAttribute(Global.System.ComponentModel.EditorBrowsableState.Advanced)>  _
        Friend Shared Property Culture() As Global.System.Globalization.CultureInfo
            Get
                Return resourceCulture
            End Get
            Set
                resourceCulture = value
            End Set
        End Property
        
        Friend Shared ReadOnly Property ActiveSync_Connected() As String
            Get
                Return ResourceManager.GetString("ActiveSync_Connected", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property ActiveSync_Connecting() As String
            Get
                Return ResourceManager.GetString("ActiveSync_Connecting", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property ActiveSync_Disconnected() As String
            Get
                Return ResourceManager.GetString("ActiveSync_Disconnected", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property ActiveSync_Error() As String
            Get
                Return ResourceManager.GetString("ActiveSync_Error", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property ActiveSync_iGOConnected() As String
            Get
                Return ResourceManager.GetString("ActiveSync_iGOConnected", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property ActiveSync_iGONotFound() As String
            Get
                Return ResourceManager.GetString("ActiveSync_iGONotFound", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property ActiveSync_Inactive() As String
            Get
                Return ResourceManager.GetString("ActiveSync_Inactive", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property ActiveSync_NotConnected() As String
            Get
                Return ResourceManager.GetString("ActiveSync_NotConnected", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property ActiveSync_Terminated() As String
            Get
                Return ResourceManager.GetString("ActiveSync_Terminated", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property AnonymousFolderName() As String
            Get
                Return ResourceManager.GetString("AnonymousFolderName", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property AnonymousPOIName() As String
            Get
                Return ResourceManager.GetString("AnonymousPOIName", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property CoordinateConverter_LatNegLabel() As String
            Get
                Return ResourceManager.GetString("CoordinateConverter_LatNegLabel", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property CoordinateConverter_LatPosLabel() As String
            Get
                Return ResourceManager.GetString("CoordinateConverter_LatPosLabel", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property CoordinateConverter_LonNegLabel() As String
            Get
                Return ResourceManager.GetString("CoordinateConverter_LonNegLabel", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property CoordinateConverter_LonPosLabel() As String
            Get
                Return ResourceManager.GetString("CoordinateConverter_LonPosLabel", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property DeviceFolderBrowserDialog_PleaseWait() As String
            Get
                Return ResourceManager.GetString("DeviceFolderBrowserDialog_PleaseWait", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property DeviceFolderBrowserDialog_RootNode() As String
            Get
                Return ResourceManager.GetString("DeviceFolderBrowserDialog_RootNode", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property ExcelExportDlg_AltColumnHint() As String
            Get
                Return ResourceManager.GetString("ExcelExportDlg_AltColumnHint", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property ExcelExportDlg_AltColumnTitle() As String
            Get
                Return ResourceManager.GetString("ExcelExportDlg_AltColumnTitle", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property ExcelExportDlg_ColumnsDefined() As String
            Get
                Return ResourceManager.GetString("ExcelExportDlg_ColumnsDefined", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property ExcelExportDlg_ColumnTitle() As String
            Get
                Return ResourceManager.GetString("ExcelExportDlg_ColumnTitle", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property ExcelExportDlg_DescColumnHint() As String
            Get
                Return ResourceManager.GetString("ExcelExportDlg_DescColumnHint", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property ExcelExportDlg_DescColumnTitle() As String
            Get
                Return ResourceManager.GetString("ExcelExportDlg_DescColumnTitle", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property ExcelExportDlg_DoNotExportItem() As String
            Get
                Return ResourceManager.GetString("ExcelExportDlg_DoNotExportItem", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property ExcelExportDlg_EmptyWorksheet() As String
            Get
                Return ResourceManager.GetString("ExcelExportDlg_EmptyWorksheet", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property ExcelExportDlg_FolderColumnHint() As String
            Get
                Return ResourceManager.GetString("ExcelExportDlg_FolderColumnHint", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property ExcelExportDlg_FolderColumnTitle() As String
            Get
                Return ResourceManager.GetString("ExcelExportDlg_FolderColumnTitle", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property ExcelExportDlg_LatColumnHint() As String
            Get
                Return ResourceManager.GetString("ExcelExportDlg_LatColumnHint", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property ExcelExportDlg_LatColumnTitle() As String
            Get
                Return ResourceManager.GetString("ExcelExportDlg_LatColumnTitle", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property ExcelExportDlg_LonColumnHint() As String
            Get
                Return ResourceManager.GetString("ExcelExportDlg_LonColumnHint", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property ExcelExportDlg_LonColumnTitle() As String
            Get
                Return ResourceManager.GetString("ExcelExportDlg_LonColumnTitle", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property ExcelExportDlg_NameColumnHint() As String
            Get
                Return ResourceManager.GetString("ExcelExportDlg_NameColumnHint", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property ExcelExportDlg_NameColumnTitle() As String
            Get
                Return ResourceManager.GetString("ExcelExportDlg_NameColumnTitle", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property ExcelExportDlg_NewWorksheet() As String
            Get
                Return ResourceManager.GetString("ExcelExportDlg_NewWorksheet", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property ExcelExportDlg_NewWorkSheetName() As String
            Get
                Return ResourceManager.GetString("ExcelExportDlg_NewWorkSheetName", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property ExcelExportDlg_NoColumnsSelected() As String
            Get
                Return ResourceManager.GetString("ExcelExportDlg_NoColumnsSelected", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property ExcelExportDlg_XLSOpenError() As String
            Get
                Return ResourceManager.GetString("ExcelExportDlg_XLSOpenError", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property FileContent_GPX() As String
            Get
                Return ResourceManager.GetString("FileContent_GPX", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property FileContent_KML() As String
            Get
                Return ResourceManager.GetString("FileContent_KML", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property FileExtensions_CSV() As String
            Get
                Return ResourceManager.GetString("FileExtensions_CSV", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property FileExtensions_DB() As String
            Get
                Return ResourceManager.GetString("FileExtensions_DB", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property FileExtensions_GPX() As String
            Get
                Return ResourceManager.GetString("FileExtensions_GPX", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property FileExtensions_KML() As String
            Get
                Return ResourceManager.GetString("FileExtensions_KML", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property FileExtensions_KMZ() As String
            Get
                Return ResourceManager.GetString("FileExtensions_KMZ", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property FileExtensions_OV2() As String
            Get
                Return ResourceManager.GetString("FileExtensions_OV2", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property MainExplorer_ActiveSyncDBLoadError() As String
            Get
                Return ResourceManager.GetString("MainExplorer_ActiveSyncDBLoadError", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property MainExplorer_ActiveSyncDBSaveError() As String
            Get
                Return ResourceManager.GetString("MainExplorer_ActiveSyncDBSaveError", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property MainExplorer_ActiveSyncNotFound() As String
            Get
                Return ResourceManager.GetString("MainExplorer_ActiveSyncNotFound", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property MainExplorer_AskAutoImport() As String
            Get
                Return ResourceManager.GetString("MainExplorer_AskAutoImport", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property MainExplorer_AskBeforeNewProject() As String
            Get
                Return ResourceManager.GetString("MainExplorer_AskBeforeNewProject", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property MainExplorer_AutoExportSucceed() As String
            Get
                Return ResourceManager.GetString("MainExplorer_AutoExportSucceed", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property MainExplorer_AutoImportSucceed() As String
            Get
                Return ResourceManager.GetString("MainExplorer_AutoImportSucceed", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property MainExplorer_BackingUpiGO() As String
            Get
                Return ResourceManager.GetString("MainExplorer_BackingUpiGO", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property MainExplorer_BackupError() As String
            Get
                Return ResourceManager.GetString("MainExplorer_BackupError", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property MainExplorer_BackupSucceed() As String
            Get
                Return ResourceManager.GetString("MainExplorer_BackupSucceed", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property MainExplorer_BetaWarning() As String
            Get
                Return ResourceManager.GetString("MainExplorer_BetaWarning", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property MainExplorer_ConfirmEmptyFolderDelete() As String
            Get
                Return ResourceManager.GetString("MainExplorer_ConfirmEmptyFolderDelete", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property MainExplorer_ConfirmFolderDelete() As String
            Get
                Return ResourceManager.GetString("MainExplorer_ConfirmFolderDelete", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property MainExplorer_ConfirmMultiplePOIDelete() As String
            Get
                Return ResourceManager.GetString("MainExplorer_ConfirmMultiplePOIDelete", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property MainExplorer_ConfirmPOIDelete() As String
            Get
                Return ResourceManager.GetString("MainExplorer_ConfirmPOIDelete", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property MainExplorer_DefaultStatus() As String
            Get
                Return ResourceManager.GetString("MainExplorer_DefaultStatus", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property MainExplorer_DeletedPOITitle() As String
            Get
                Return ResourceManager.GetString("MainExplorer_DeletedPOITitle", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property MainExplorer_DragDropImporting() As String
            Get
                Return ResourceManager.GetString("MainExplorer_DragDropImporting", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property MainExplorer_ErrorDialogTitle() As String
            Get
                Return ResourceManager.GetString("MainExplorer_ErrorDialogTitle", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property MainExplorer_ExportError() As String
            Get
                Return ResourceManager.GetString("MainExplorer_ExportError", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property MainExplorer_ExportFileDlgTitle() As String
            Get
                Return ResourceManager.GetString("MainExplorer_ExportFileDlgTitle", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property MainExplorer_ExportFileFilter() As String
            Get
                Return ResourceManager.GetString("MainExplorer_ExportFileFilter", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property MainExplorer_ExportFileSucceed() As String
            Get
                Return ResourceManager.GetString("MainExplorer_ExportFileSucceed", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property MainExplorer_ExportiGODBFileDlgTitle() As String
            Get
                Return ResourceManager.GetString("MainExplorer_ExportiGODBFileDlgTitle", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property MainExplorer_Exporting() As String
            Get
                Return ResourceManager.GetString("MainExplorer_Exporting", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property MainExplorer_ExportingiGO() As String
            Get
                Return ResourceManager.GetString("MainExplorer_ExportingiGO", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property MainExplorer_ExportSucceed() As String
            Get
                Return ResourceManager.GetString("MainExplorer_ExportSucceed", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property MainExplorer_FormTitle() As String
            Get
                Return ResourceManager.GetString("MainExplorer_FormTitle", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property MainExplorer_iGODBFileFilter() As String
            Get
                Return ResourceManager.GetString("MainExplorer_iGODBFileFilter", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property MainExplorer_iGODBLoadError() As String
            Get
                Return ResourceManager.GetString("MainExplorer_iGODBLoadError", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property MainExplorer_iGORecycleBinName() As String
            Get
                Return ResourceManager.GetString("MainExplorer_iGORecycleBinName", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property MainExplorer_iGORootFolderName() As String
            Get
                Return ResourceManager.GetString("MainExplorer_iGORootFolderName", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property MainExplorer_iGOTracklogRootName() As String
            Get
                Return ResourceManager.GetString("MainExplorer_iGOTracklogRootName", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property MainExplorer_ImportEmpty() As String
            Get
                Return ResourceManager.GetString("MainExplorer_ImportEmpty", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property MainExplorer_ImportError() As String
            Get
                Return ResourceManager.GetString("MainExplorer_ImportError", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property MainExplorer_ImportFileDlgTitle() As String
            Get
                Return ResourceManager.GetString("MainExplorer_ImportFileDlgTitle", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property MainExplorer_ImportFileFilter() As String
            Get
                Return ResourceManager.GetString("MainExplorer_ImportFileFilter", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property MainExplorer_ImportFileSucceed() As String
            Get
                Return ResourceManager.GetString("MainExplorer_ImportFileSucceed", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property MainExplorer_ImportingiGO() As String
            Get
                Return ResourceManager.GetString("MainExplorer_ImportingiGO", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property MainExplorer_ImportSucceed() As String
            Get
                Return ResourceManager.GetString("MainExplorer_ImportSucceed", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property MainExplorer_KMLIsNotAProject() As String
            Get
                Return ResourceManager.GetString("MainExplorer_KMLIsNotAProject", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property MainExplorer_ListViewColCoordinates() As String
            Get
                Return ResourceManager.GetString("MainExplorer_ListViewColCoordinates", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property MainExplorer_ListViewColDescription() As String
            Get
                Return ResourceManager.GetString("MainExplorer_ListViewColDescription", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property MainExplorer_ListViewColName() As String
            Get
                Return ResourceManager.GetString("MainExplorer_ListViewColName", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property MainExplorer_ListViewCount() As String
            Get
                Return ResourceManager.GetString("MainExplorer_ListViewCount", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property MainExplorer_LoadingTracks() As String
            Get
                Return ResourceManager.GetString("MainExplorer_LoadingTracks", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property MainExplorer_NewFolderName() As String
            Get
                Return ResourceManager.GetString("MainExplorer_NewFolderName", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property MainExplorer_NewPOIName() As String
            Get
                Return ResourceManager.GetString("MainExplorer_NewPOIName", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property MainExplorer_NoNestedFolderWarning() As String
            Get
                Return ResourceManager.GetString("MainExplorer_NoNestedFolderWarning", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property MainExplorer_NoPOIsToExport() As String
            Get
                Return ResourceManager.GetString("MainExplorer_NoPOIsToExport", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property MainExplorer_NoTracksSelected() As String
            Get
                Return ResourceManager.GetString("MainExplorer_NoTracksSelected", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property MainExplorer_NoTracksToExport() As String
            Get
                Return ResourceManager.GetString("MainExplorer_NoTracksToExport", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property MainExplorer_OpenFileError() As String
            Get
                Return ResourceManager.GetString("MainExplorer_OpenFileError", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property MainExplorer_OpeniGODBFileDlgTitle() As String
            Get
                Return ResourceManager.GetString("MainExplorer_OpeniGODBFileDlgTitle", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property MainExplorer_OpenProjectDlgTitle() As String
            Get
                Return ResourceManager.GetString("MainExplorer_OpenProjectDlgTitle", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property MainExplorer_POIExportAskForOverwrite() As String
            Get
                Return ResourceManager.GetString("MainExplorer_POIExportAskForOverwrite", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property MainExplorer_POIExportError() As String
            Get
                Return ResourceManager.GetString("MainExplorer_POIExportError", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property MainExplorer_POIExportSucceed() As String
            Get
                Return ResourceManager.GetString("MainExplorer_POIExportSucceed", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property MainExplorer_POIExportXlsFileMustExist() As String
            Get
                Return ResourceManager.GetString("MainExplorer_POIExportXlsFileMustExist", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property MainExplorer_ProjectFilter() As String
            Get
                Return ResourceManager.GetString("MainExplorer_ProjectFilter", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property MainExplorer_RestoreDBConfirm() As String
            Get
                Return ResourceManager.GetString("MainExplorer_RestoreDBConfirm", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property MainExplorer_RestoreDBFailed() As String
            Get
                Return ResourceManager.GetString("MainExplorer_RestoreDBFailed", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property MainExplorer_RestoreDBInvalid() As String
            Get
                Return ResourceManager.GetString("MainExplorer_RestoreDBInvalid", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property MainExplorer_RestoreDBSucceed() As String
            Get
                Return ResourceManager.GetString("MainExplorer_RestoreDBSucceed", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property MainExplorer_RestoringiGO() As String
            Get
                Return ResourceManager.GetString("MainExplorer_RestoringiGO", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property MainExplorer_SaveBeforeExit() As String
            Get
                Return ResourceManager.GetString("MainExplorer_SaveBeforeExit", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property MainExplorer_SaveBeforeNewProject() As String
            Get
                Return ResourceManager.GetString("MainExplorer_SaveBeforeNewProject", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property MainExplorer_SaveProjectDlgTitle() As String
            Get
                Return ResourceManager.GetString("MainExplorer_SaveProjectDlgTitle", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property MainExplorer_SaveTrackError() As String
            Get
                Return ResourceManager.GetString("MainExplorer_SaveTrackError", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property MainExplorer_SaveTrackFilter() As String
            Get
                Return ResourceManager.GetString("MainExplorer_SaveTrackFilter", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property MainExplorer_SaveTrackSucceed() As String
            Get
                Return ResourceManager.GetString("MainExplorer_SaveTrackSucceed", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property MainExplorer_SaveTrackTitle() As String
            Get
                Return ResourceManager.GetString("MainExplorer_SaveTrackTitle", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property MainExplorer_SavingTracks() As String
            Get
                Return ResourceManager.GetString("MainExplorer_SavingTracks", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property MainExplorer_TextEncodings() As String
            Get
                Return ResourceManager.GetString("MainExplorer_TextEncodings", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property MainExplorer_TitleActiveSync() As String
            Get
                Return ResourceManager.GetString("MainExplorer_TitleActiveSync", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property MainExplorer_TitleFile() As String
            Get
                Return ResourceManager.GetString("MainExplorer_TitleFile", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property MainExplorer_TracksTreeNodeTooltip() As String
            Get
                Return ResourceManager.GetString("MainExplorer_TracksTreeNodeTooltip", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property POIEditor_DialogTitleEditing() As String
            Get
                Return ResourceManager.GetString("POIEditor_DialogTitleEditing", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property POIEditor_DialogTitleNew() As String
            Get
                Return ResourceManager.GetString("POIEditor_DialogTitleNew", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property POIEditor_PasteButtonTooltip() As String
            Get
                Return ResourceManager.GetString("POIEditor_PasteButtonTooltip", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property Regex_Coordinates() As String
            Get
                Return ResourceManager.GetString("Regex_Coordinates", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property RestoreDialog_Filter() As String
            Get
                Return ResourceManager.GetString("RestoreDialog_Filter", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property RestoreDialog_Title() As String
            Get
                Return ResourceManager.GetString("RestoreDialog_Title", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property TracksDialog_ListItem() As String
            Get
                Return ResourceManager.GetString("TracksDialog_ListItem", resourceCulture)
            End Get
        End Property
    End Class
End Namespace
