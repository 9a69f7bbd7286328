Option Strict On
Option Explicit On

Namespace My.Resources

    'Strongly-typed resource module for Resources.resx (the program's images and icon; placeholders for now).
    <Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Resources.Tools.StronglyTypedResourceBuilder", "17.0.0.0"), _
     Global.System.Diagnostics.DebuggerNonUserCodeAttribute(), _
     Global.System.Runtime.CompilerServices.CompilerGeneratedAttribute(), _
     Global.Microsoft.VisualBasic.HideModuleNameAttribute()> _
    Friend Module Resources

        Private resourceMan As Global.System.Resources.ResourceManager

        Private resourceCulture As Global.System.Globalization.CultureInfo

        <Global.System.ComponentModel.EditorBrowsableAttribute(Global.System.ComponentModel.EditorBrowsableState.Advanced)> _
        Friend ReadOnly Property ResourceManager() As Global.System.Resources.ResourceManager
            Get
                If Object.ReferenceEquals(resourceMan, Nothing) Then
                    resourceMan = New Global.System.Resources.ResourceManager("FUTURES.GUI.Resources", GetType(Resources).Assembly)
                End If
                Return resourceMan
            End Get
        End Property

        <Global.System.ComponentModel.EditorBrowsableAttribute(Global.System.ComponentModel.EditorBrowsableState.Advanced)> _
        Friend Property Culture() As Global.System.Globalization.CultureInfo
            Get
                Return resourceCulture
            End Get
            Set(ByVal value As Global.System.Globalization.CultureInfo)
                resourceCulture = value
            End Set
        End Property

        Friend ReadOnly Property _Exit() As Global.System.Drawing.Bitmap
            Get
                Return CType(ResourceManager.GetObject("Exit", resourceCulture), Global.System.Drawing.Bitmap)
            End Get
        End Property

        Friend ReadOnly Property _New() As Global.System.Drawing.Bitmap
            Get
                Return CType(ResourceManager.GetObject("New", resourceCulture), Global.System.Drawing.Bitmap)
            End Get
        End Property

        Friend ReadOnly Property Add() As Global.System.Drawing.Bitmap
            Get
                Return CType(ResourceManager.GetObject("Add", resourceCulture), Global.System.Drawing.Bitmap)
            End Get
        End Property

        Friend ReadOnly Property Add_16x() As Global.System.Drawing.Bitmap
            Get
                Return CType(ResourceManager.GetObject("Add_16x", resourceCulture), Global.System.Drawing.Bitmap)
            End Get
        End Property

        Friend ReadOnly Property Aggregate() As Global.System.Drawing.Bitmap
            Get
                Return CType(ResourceManager.GetObject("Aggregate", resourceCulture), Global.System.Drawing.Bitmap)
            End Get
        End Property

        Friend ReadOnly Property anonymizemodel() As Global.System.Drawing.Bitmap
            Get
                Return CType(ResourceManager.GetObject("anonymizemodel", resourceCulture), Global.System.Drawing.Bitmap)
            End Get
        End Property

        Friend ReadOnly Property ApprovalManager() As Global.System.Drawing.Bitmap
            Get
                Return CType(ResourceManager.GetObject("ApprovalManager", resourceCulture), Global.System.Drawing.Bitmap)
            End Get
        End Property

        Friend ReadOnly Property AssignToProject() As Global.System.Drawing.Bitmap
            Get
                Return CType(ResourceManager.GetObject("AssignToProject", resourceCulture), Global.System.Drawing.Bitmap)
            End Get
        End Property

        Friend ReadOnly Property BackgroundColor() As Global.System.Drawing.Bitmap
            Get
                Return CType(ResourceManager.GetObject("BackgroundColor", resourceCulture), Global.System.Drawing.Bitmap)
            End Get
        End Property

        Friend ReadOnly Property Backwards() As Global.System.Drawing.Bitmap
            Get
                Return CType(ResourceManager.GetObject("Backwards", resourceCulture), Global.System.Drawing.Bitmap)
            End Get
        End Property

        Friend ReadOnly Property Book_Close_WF() As Global.System.Drawing.Bitmap
            Get
                Return CType(ResourceManager.GetObject("Book_Close_WF", resourceCulture), Global.System.Drawing.Bitmap)
            End Get
        End Property

        Friend ReadOnly Property BrowsePrevious() As Global.System.Drawing.Bitmap
            Get
                Return CType(ResourceManager.GetObject("BrowsePrevious", resourceCulture), Global.System.Drawing.Bitmap)
            End Get
        End Property

        Friend ReadOnly Property Brush() As Global.System.Drawing.Bitmap
            Get
                Return CType(ResourceManager.GetObject("Brush", resourceCulture), Global.System.Drawing.Bitmap)
            End Get
        End Property

        Friend ReadOnly Property ChangeLog() As Global.System.Drawing.Bitmap
            Get
                Return CType(ResourceManager.GetObject("ChangeLog", resourceCulture), Global.System.Drawing.Bitmap)
            End Get
        End Property

        Friend ReadOnly Property chatbot() As Global.System.Drawing.Bitmap
            Get
                Return CType(ResourceManager.GetObject("chatbot", resourceCulture), Global.System.Drawing.Bitmap)
            End Get
        End Property

        Friend ReadOnly Property Close() As Global.System.Drawing.Bitmap
            Get
                Return CType(ResourceManager.GetObject("Close", resourceCulture), Global.System.Drawing.Bitmap)
            End Get
        End Property

        Friend ReadOnly Property CompareFiles() As Global.System.Drawing.Bitmap
            Get
                Return CType(ResourceManager.GetObject("CompareFiles", resourceCulture), Global.System.Drawing.Bitmap)
            End Get
        End Property

        Friend ReadOnly Property comparehistorical() As Global.System.Drawing.Bitmap
            Get
                Return CType(ResourceManager.GetObject("comparehistorical", resourceCulture), Global.System.Drawing.Bitmap)
            End Get
        End Property

        Friend ReadOnly Property comparename() As Global.System.Drawing.Bitmap
            Get
                Return CType(ResourceManager.GetObject("comparename", resourceCulture), Global.System.Drawing.Bitmap)
            End Get
        End Property

        Friend ReadOnly Property Copy() As Global.System.Drawing.Bitmap
            Get
                Return CType(ResourceManager.GetObject("Copy", resourceCulture), Global.System.Drawing.Bitmap)
            End Get
        End Property

        Friend ReadOnly Property Copy16x16() As Global.System.Drawing.Bitmap
            Get
                Return CType(ResourceManager.GetObject("Copy16x16", resourceCulture), Global.System.Drawing.Bitmap)
            End Get
        End Property

        Friend ReadOnly Property CopyHS() As Global.System.Drawing.Bitmap
            Get
                Return CType(ResourceManager.GetObject("CopyHS", resourceCulture), Global.System.Drawing.Bitmap)
            End Get
        End Property

        Friend ReadOnly Property CopyItem() As Global.System.Drawing.Bitmap
            Get
                Return CType(ResourceManager.GetObject("CopyItem", resourceCulture), Global.System.Drawing.Bitmap)
            End Get
        End Property

        Friend ReadOnly Property createFromExcel() As Global.System.Drawing.Bitmap
            Get
                Return CType(ResourceManager.GetObject("createFromExcel", resourceCulture), Global.System.Drawing.Bitmap)
            End Get
        End Property

        Friend ReadOnly Property Cut() As Global.System.Drawing.Bitmap
            Get
                Return CType(ResourceManager.GetObject("Cut", resourceCulture), Global.System.Drawing.Bitmap)
            End Get
        End Property

        Friend ReadOnly Property Cut16x16() As Global.System.Drawing.Bitmap
            Get
                Return CType(ResourceManager.GetObject("Cut16x16", resourceCulture), Global.System.Drawing.Bitmap)
            End Get
        End Property

        Friend ReadOnly Property CutHS() As Global.System.Drawing.Bitmap
            Get
                Return CType(ResourceManager.GetObject("CutHS", resourceCulture), Global.System.Drawing.Bitmap)
            End Get
        End Property

        Friend ReadOnly Property Data_Export() As Global.System.Drawing.Bitmap
            Get
                Return CType(ResourceManager.GetObject("Data_Export", resourceCulture), Global.System.Drawing.Bitmap)
            End Get
        End Property

        Friend ReadOnly Property Database() As Global.System.Drawing.Bitmap
            Get
                Return CType(ResourceManager.GetObject("Database", resourceCulture), Global.System.Drawing.Bitmap)
            End Get
        End Property

        Friend ReadOnly Property DatabaseAuditSpecification() As Global.System.Drawing.Bitmap
            Get
                Return CType(ResourceManager.GetObject("DatabaseAuditSpecification", resourceCulture), Global.System.Drawing.Bitmap)
            End Get
        End Property

        Friend ReadOnly Property DatabaseModelRefresh() As Global.System.Drawing.Bitmap
            Get
                Return CType(ResourceManager.GetObject("DatabaseModelRefresh", resourceCulture), Global.System.Drawing.Bitmap)
            End Get
        End Property

        Friend ReadOnly Property DatabaseProperty() As Global.System.Drawing.Bitmap
            Get
                Return CType(ResourceManager.GetObject("DatabaseProperty", resourceCulture), Global.System.Drawing.Bitmap)
            End Get
        End Property

        Friend ReadOnly Property DatabaseRole() As Global.System.Drawing.Bitmap
            Get
                Return CType(ResourceManager.GetObject("DatabaseRole", resourceCulture), Global.System.Drawing.Bitmap)
            End Get
        End Property

        Friend ReadOnly Property Delete() As Global.System.Drawing.Bitmap
            Get
                Return CType(ResourceManager.GetObject("Delete", resourceCulture), Global.System.Drawing.Bitmap)
            End Get
        End Property

        Friend ReadOnly Property Delete16x16() As Global.System.Drawing.Bitmap
            Get
                Return CType(ResourceManager.GetObject("Delete16x16", resourceCulture), Global.System.Drawing.Bitmap)
            End Get
        End Property

        Friend ReadOnly Property DeleteGroup() As Global.System.Drawing.Bitmap
            Get
                Return CType(ResourceManager.GetObject("DeleteGroup", resourceCulture), Global.System.Drawing.Bitmap)
            End Get
        End Property

        Friend ReadOnly Property DeleteHS() As Global.System.Drawing.Bitmap
            Get
                Return CType(ResourceManager.GetObject("DeleteHS", resourceCulture), Global.System.Drawing.Bitmap)
            End Get
        End Property

        Friend ReadOnly Property difference() As Global.System.Drawing.Bitmap
            Get
                Return CType(ResourceManager.GetObject("difference", resourceCulture), Global.System.Drawing.Bitmap)
            End Get
        End Property

        Friend ReadOnly Property Edit_RedoHS() As Global.System.Drawing.Bitmap
            Get
                Return CType(ResourceManager.GetObject("Edit_RedoHS", resourceCulture), Global.System.Drawing.Bitmap)
            End Get
        End Property

        Friend ReadOnly Property Edit_UndoHS() As Global.System.Drawing.Bitmap
            Get
                Return CType(ResourceManager.GetObject("Edit_UndoHS", resourceCulture), Global.System.Drawing.Bitmap)
            End Get
        End Property

        Friend ReadOnly Property EditTable() As Global.System.Drawing.Bitmap
            Get
                Return CType(ResourceManager.GetObject("EditTable", resourceCulture), Global.System.Drawing.Bitmap)
            End Get
        End Property

        Friend ReadOnly Property EditWindow() As Global.System.Drawing.Bitmap
            Get
                Return CType(ResourceManager.GetObject("EditWindow", resourceCulture), Global.System.Drawing.Bitmap)
            End Get
        End Property

        Friend ReadOnly Property Evvezo_Future() As Global.System.Drawing.Icon
            Get
                Return CType(ResourceManager.GetObject("Evvezo_Future", resourceCulture), Global.System.Drawing.Icon)
            End Get
        End Property

        Friend ReadOnly Property Evvezo_Logo() As Global.System.Drawing.Bitmap
            Get
                Return CType(ResourceManager.GetObject("Evvezo_Logo", resourceCulture), Global.System.Drawing.Bitmap)
            End Get
        End Property

        Friend ReadOnly Property Expansion___01() As Global.System.Drawing.Bitmap
            Get
                Return CType(ResourceManager.GetObject("Expansion___01", resourceCulture), Global.System.Drawing.Bitmap)
            End Get
        End Property

        Friend ReadOnly Property Fill() As Global.System.Drawing.Bitmap
            Get
                Return CType(ResourceManager.GetObject("Fill", resourceCulture), Global.System.Drawing.Bitmap)
            End Get
        End Property

        Friend ReadOnly Property FillDownHS() As Global.System.Drawing.Bitmap
            Get
                Return CType(ResourceManager.GetObject("FillDownHS", resourceCulture), Global.System.Drawing.Bitmap)
            End Get
        End Property

        Friend ReadOnly Property Folder16x16() As Global.System.Drawing.Bitmap
            Get
                Return CType(ResourceManager.GetObject("Folder16x16", resourceCulture), Global.System.Drawing.Bitmap)
            End Get
        End Property

        Friend ReadOnly Property FolderClosed() As Global.System.Drawing.Bitmap
            Get
                Return CType(ResourceManager.GetObject("FolderClosed", resourceCulture), Global.System.Drawing.Bitmap)
            End Get
        End Property

        Friend ReadOnly Property FolderOpened() As Global.System.Drawing.Bitmap
            Get
                Return CType(ResourceManager.GetObject("FolderOpened", resourceCulture), Global.System.Drawing.Bitmap)
            End Get
        End Property

        Friend ReadOnly Property forecast() As Global.System.Drawing.Bitmap
            Get
                Return CType(ResourceManager.GetObject("forecast", resourceCulture), Global.System.Drawing.Bitmap)
            End Get
        End Property

        Friend ReadOnly Property Forwards() As Global.System.Drawing.Bitmap
            Get
                Return CType(ResourceManager.GetObject("Forwards", resourceCulture), Global.System.Drawing.Bitmap)
            End Get
        End Property

        Friend ReadOnly Property fpr_chart() As Global.System.Drawing.Bitmap
            Get
                Return CType(ResourceManager.GetObject("fpr_chart", resourceCulture), Global.System.Drawing.Bitmap)
            End Get
        End Property

        Friend ReadOnly Property Future_Logo() As Global.System.Drawing.Bitmap
            Get
                Return CType(ResourceManager.GetObject("Future_Logo", resourceCulture), Global.System.Drawing.Bitmap)
            End Get
        End Property

        Friend ReadOnly Property futuresModel_OilGreen() As Global.System.Drawing.Bitmap
            Get
                Return CType(ResourceManager.GetObject("futuresModel_OilGreen", resourceCulture), Global.System.Drawing.Bitmap)
            End Get
        End Property

        Friend ReadOnly Property futuresModel_OilRed() As Global.System.Drawing.Bitmap
            Get
                Return CType(ResourceManager.GetObject("futuresModel_OilRed", resourceCulture), Global.System.Drawing.Bitmap)
            End Get
        End Property

        Friend ReadOnly Property GanttChart() As Global.System.Drawing.Bitmap
            Get
                Return CType(ResourceManager.GetObject("GanttChart", resourceCulture), Global.System.Drawing.Bitmap)
            End Get
        End Property

        Friend ReadOnly Property greenbox() As Global.System.Drawing.Bitmap
            Get
                Return CType(ResourceManager.GetObject("greenbox", resourceCulture), Global.System.Drawing.Bitmap)
            End Get
        End Property

        Friend ReadOnly Property HelpTableOfContents() As Global.System.Drawing.Bitmap
            Get
                Return CType(ResourceManager.GetObject("HelpTableOfContents", resourceCulture), Global.System.Drawing.Bitmap)
            End Get
        End Property

        Friend ReadOnly Property HideMember() As Global.System.Drawing.Bitmap
            Get
                Return CType(ResourceManager.GetObject("HideMember", resourceCulture), Global.System.Drawing.Bitmap)
            End Get
        End Property

        Friend ReadOnly Property histogram() As Global.System.Drawing.Bitmap
            Get
                Return CType(ResourceManager.GetObject("histogram", resourceCulture), Global.System.Drawing.Bitmap)
            End Get
        End Property

        Friend ReadOnly Property Historical16x16() As Global.System.Drawing.Bitmap
            Get
                Return CType(ResourceManager.GetObject("Historical16x16", resourceCulture), Global.System.Drawing.Bitmap)
            End Get
        End Property

        Friend ReadOnly Property HistoricalRun16x16() As Global.System.Drawing.Bitmap
            Get
                Return CType(ResourceManager.GetObject("HistoricalRun16x16", resourceCulture), Global.System.Drawing.Bitmap)
            End Get
        End Property

        Friend ReadOnly Property HistoricalSpectre16x16() As Global.System.Drawing.Bitmap
            Get
                Return CType(ResourceManager.GetObject("HistoricalSpectre16x16", resourceCulture), Global.System.Drawing.Bitmap)
            End Get
        End Property

        Friend ReadOnly Property IconView() As Global.System.Drawing.Bitmap
            Get
                Return CType(ResourceManager.GetObject("IconView", resourceCulture), Global.System.Drawing.Bitmap)
            End Get
        End Property

        Friend ReadOnly Property Image() As Global.System.Drawing.Bitmap
            Get
                Return CType(ResourceManager.GetObject("Image", resourceCulture), Global.System.Drawing.Bitmap)
            End Get
        End Property

        Friend ReadOnly Property ImageExport() As Global.System.Drawing.Bitmap
            Get
                Return CType(ResourceManager.GetObject("ImageExport", resourceCulture), Global.System.Drawing.Bitmap)
            End Get
        End Property

        Friend ReadOnly Property ImageExportCropped() As Global.System.Drawing.Bitmap
            Get
                Return CType(ResourceManager.GetObject("ImageExportCropped", resourceCulture), Global.System.Drawing.Bitmap)
            End Get
        End Property

        Friend ReadOnly Property ImageGroup() As Global.System.Drawing.Bitmap
            Get
                Return CType(ResourceManager.GetObject("ImageGroup", resourceCulture), Global.System.Drawing.Bitmap)
            End Get
        End Property

        Friend ReadOnly Property ImageMap() As Global.System.Drawing.Bitmap
            Get
                Return CType(ResourceManager.GetObject("ImageMap", resourceCulture), Global.System.Drawing.Bitmap)
            End Get
        End Property

        Friend ReadOnly Property Key() As Global.System.Drawing.Bitmap
            Get
                Return CType(ResourceManager.GetObject("Key", resourceCulture), Global.System.Drawing.Bitmap)
            End Get
        End Property

        Friend ReadOnly Property Log() As Global.System.Drawing.Bitmap
            Get
                Return CType(ResourceManager.GetObject("Log", resourceCulture), Global.System.Drawing.Bitmap)
            End Get
        End Property

        Friend ReadOnly Property model_approval() As Global.System.Drawing.Bitmap
            Get
                Return CType(ResourceManager.GetObject("model_approval", resourceCulture), Global.System.Drawing.Bitmap)
            End Get
        End Property

        Friend ReadOnly Property Movie_Help_WF() As Global.System.Drawing.Bitmap
            Get
                Return CType(ResourceManager.GetObject("Movie_Help_WF", resourceCulture), Global.System.Drawing.Bitmap)
            End Get
        End Property

        Friend ReadOnly Property NetworkGasInjection_OilGreen() As Global.System.Drawing.Bitmap
            Get
                Return CType(ResourceManager.GetObject("NetworkGasInjection_OilGreen", resourceCulture), Global.System.Drawing.Bitmap)
            End Get
        End Property

        Friend ReadOnly Property NetworkGasInjection_OilRed() As Global.System.Drawing.Bitmap
            Get
                Return CType(ResourceManager.GetObject("NetworkGasInjection_OilRed", resourceCulture), Global.System.Drawing.Bitmap)
            End Get
        End Property

        Friend ReadOnly Property NetworkProduction() As Global.System.Drawing.Bitmap
            Get
                Return CType(ResourceManager.GetObject("NetworkProduction", resourceCulture), Global.System.Drawing.Bitmap)
            End Get
        End Property

        Friend ReadOnly Property NetworkWaterInjection() As Global.System.Drawing.Bitmap
            Get
                Return CType(ResourceManager.GetObject("NetworkWaterInjection", resourceCulture), Global.System.Drawing.Bitmap)
            End Get
        End Property

        Friend ReadOnly Property New16x16() As Global.System.Drawing.Bitmap
            Get
                Return CType(ResourceManager.GetObject("New16x16", resourceCulture), Global.System.Drawing.Bitmap)
            End Get
        End Property

        Friend ReadOnly Property new_ftrl_database() As Global.System.Drawing.Bitmap
            Get
                Return CType(ResourceManager.GetObject("new_ftrl_database", resourceCulture), Global.System.Drawing.Bitmap)
            End Get
        End Property

        Friend ReadOnly Property new_ftrs_database() As Global.System.Drawing.Bitmap
            Get
                Return CType(ResourceManager.GetObject("new_ftrs_database", resourceCulture), Global.System.Drawing.Bitmap)
            End Get
        End Property

        Friend ReadOnly Property NewDocument() As Global.System.Drawing.Bitmap
            Get
                Return CType(ResourceManager.GetObject("NewDocument", resourceCulture), Global.System.Drawing.Bitmap)
            End Get
        End Property

        Friend ReadOnly Property OfficeExcel2013() As Global.System.Drawing.Bitmap
            Get
                Return CType(ResourceManager.GetObject("OfficeExcel2013", resourceCulture), Global.System.Drawing.Bitmap)
            End Get
        End Property

        Friend ReadOnly Property OfficeExcel2013Destination() As Global.System.Drawing.Bitmap
            Get
                Return CType(ResourceManager.GetObject("OfficeExcel2013Destination", resourceCulture), Global.System.Drawing.Bitmap)
            End Get
        End Property

        Friend ReadOnly Property OfficeExcel2013Source() As Global.System.Drawing.Bitmap
            Get
                Return CType(ResourceManager.GetObject("OfficeExcel2013Source", resourceCulture), Global.System.Drawing.Bitmap)
            End Get
        End Property

        Friend ReadOnly Property OilGreen_GasRed() As Global.System.Drawing.Bitmap
            Get
                Return CType(ResourceManager.GetObject("OilGreen_GasRed", resourceCulture), Global.System.Drawing.Bitmap)
            End Get
        End Property

        Friend ReadOnly Property OilRed_GasGreen() As Global.System.Drawing.Bitmap
            Get
                Return CType(ResourceManager.GetObject("OilRed_GasGreen", resourceCulture), Global.System.Drawing.Bitmap)
            End Get
        End Property

        Friend ReadOnly Property OpenDatabase() As Global.System.Drawing.Bitmap
            Get
                Return CType(ResourceManager.GetObject("OpenDatabase", resourceCulture), Global.System.Drawing.Bitmap)
            End Get
        End Property

        Friend ReadOnly Property OpenFile() As Global.System.Drawing.Bitmap
            Get
                Return CType(ResourceManager.GetObject("OpenFile", resourceCulture), Global.System.Drawing.Bitmap)
            End Get
        End Property

        Friend ReadOnly Property Paste() As Global.System.Drawing.Bitmap
            Get
                Return CType(ResourceManager.GetObject("Paste", resourceCulture), Global.System.Drawing.Bitmap)
            End Get
        End Property

        Friend ReadOnly Property Paste16x16() As Global.System.Drawing.Bitmap
            Get
                Return CType(ResourceManager.GetObject("Paste16x16", resourceCulture), Global.System.Drawing.Bitmap)
            End Get
        End Property

        Friend ReadOnly Property PasteHS() As Global.System.Drawing.Bitmap
            Get
                Return CType(ResourceManager.GetObject("PasteHS", resourceCulture), Global.System.Drawing.Bitmap)
            End Get
        End Property

        Friend ReadOnly Property paymentToExcel() As Global.System.Drawing.Bitmap
            Get
                Return CType(ResourceManager.GetObject("paymentToExcel", resourceCulture), Global.System.Drawing.Bitmap)
            End Get
        End Property

        Friend ReadOnly Property performance() As Global.System.Drawing.Bitmap
            Get
                Return CType(ResourceManager.GetObject("performance", resourceCulture), Global.System.Drawing.Bitmap)
            End Get
        End Property

        Friend ReadOnly Property Permission() As Global.System.Drawing.Bitmap
            Get
                Return CType(ResourceManager.GetObject("Permission", resourceCulture), Global.System.Drawing.Bitmap)
            End Get
        End Property

        Friend ReadOnly Property Privileges16x16() As Global.System.Drawing.Bitmap
            Get
                Return CType(ResourceManager.GetObject("Privileges16x16", resourceCulture), Global.System.Drawing.Bitmap)
            End Get
        End Property

        Friend ReadOnly Property proddatafromDB() As Global.System.Drawing.Bitmap
            Get
                Return CType(ResourceManager.GetObject("proddatafromDB", resourceCulture), Global.System.Drawing.Bitmap)
            End Get
        End Property

        Friend ReadOnly Property proddatafromExcel() As Global.System.Drawing.Bitmap
            Get
                Return CType(ResourceManager.GetObject("proddatafromExcel", resourceCulture), Global.System.Drawing.Bitmap)
            End Get
        End Property

        Friend ReadOnly Property proddatafromsimulation() As Global.System.Drawing.Bitmap
            Get
                Return CType(ResourceManager.GetObject("proddatafromsimulation", resourceCulture), Global.System.Drawing.Bitmap)
            End Get
        End Property

        Friend ReadOnly Property projects() As Global.System.Drawing.Bitmap
            Get
                Return CType(ResourceManager.GetObject("projects", resourceCulture), Global.System.Drawing.Bitmap)
            End Get
        End Property

        Friend ReadOnly Property QuickSave2() As Global.System.Drawing.Bitmap
            Get
                Return CType(ResourceManager.GetObject("QuickSave2", resourceCulture), Global.System.Drawing.Bitmap)
            End Get
        End Property

        Friend ReadOnly Property redbox() As Global.System.Drawing.Bitmap
            Get
                Return CType(ResourceManager.GetObject("redbox", resourceCulture), Global.System.Drawing.Bitmap)
            End Get
        End Property

        Friend ReadOnly Property Redo() As Global.System.Drawing.Bitmap
            Get
                Return CType(ResourceManager.GetObject("Redo", resourceCulture), Global.System.Drawing.Bitmap)
            End Get
        End Property

        Friend ReadOnly Property Refresh() As Global.System.Drawing.Bitmap
            Get
                Return CType(ResourceManager.GetObject("Refresh", resourceCulture), Global.System.Drawing.Bitmap)
            End Get
        End Property

        Friend ReadOnly Property RemoveOverlap() As Global.System.Drawing.Bitmap
            Get
                Return CType(ResourceManager.GetObject("RemoveOverlap", resourceCulture), Global.System.Drawing.Bitmap)
            End Get
        End Property

        Friend ReadOnly Property Rename() As Global.System.Drawing.Bitmap
            Get
                Return CType(ResourceManager.GetObject("Rename", resourceCulture), Global.System.Drawing.Bitmap)
            End Get
        End Property

        Friend ReadOnly Property RenameProperty() As Global.System.Drawing.Bitmap
            Get
                Return CType(ResourceManager.GetObject("RenameProperty", resourceCulture), Global.System.Drawing.Bitmap)
            End Get
        End Property

        Friend ReadOnly Property Report() As Global.System.Drawing.Bitmap
            Get
                Return CType(ResourceManager.GetObject("Report", resourceCulture), Global.System.Drawing.Bitmap)
            End Get
        End Property

        Friend ReadOnly Property ReportGas() As Global.System.Drawing.Bitmap
            Get
                Return CType(ResourceManager.GetObject("ReportGas", resourceCulture), Global.System.Drawing.Bitmap)
            End Get
        End Property

        Friend ReadOnly Property ReportImpact() As Global.System.Drawing.Bitmap
            Get
                Return CType(ResourceManager.GetObject("ReportImpact", resourceCulture), Global.System.Drawing.Bitmap)
            End Get
        End Property

        Friend ReadOnly Property ReportOil() As Global.System.Drawing.Bitmap
            Get
                Return CType(ResourceManager.GetObject("ReportOil", resourceCulture), Global.System.Drawing.Bitmap)
            End Get
        End Property

        Friend ReadOnly Property ReportPayments() As Global.System.Drawing.Bitmap
            Get
                Return CType(ResourceManager.GetObject("ReportPayments", resourceCulture), Global.System.Drawing.Bitmap)
            End Get
        End Property

        Friend ReadOnly Property Reservoir_oilGreen() As Global.System.Drawing.Bitmap
            Get
                Return CType(ResourceManager.GetObject("Reservoir_oilGreen", resourceCulture), Global.System.Drawing.Bitmap)
            End Get
        End Property

        Friend ReadOnly Property Reservoir_oilRed() As Global.System.Drawing.Bitmap
            Get
                Return CType(ResourceManager.GetObject("Reservoir_oilRed", resourceCulture), Global.System.Drawing.Bitmap)
            End Get
        End Property

        Friend ReadOnly Property RotateLeft() As Global.System.Drawing.Bitmap
            Get
                Return CType(ResourceManager.GetObject("RotateLeft", resourceCulture), Global.System.Drawing.Bitmap)
            End Get
        End Property

        Friend ReadOnly Property RotateRight() As Global.System.Drawing.Bitmap
            Get
                Return CType(ResourceManager.GetObject("RotateRight", resourceCulture), Global.System.Drawing.Bitmap)
            End Get
        End Property

        Friend ReadOnly Property Run16x16() As Global.System.Drawing.Bitmap
            Get
                Return CType(ResourceManager.GetObject("Run16x16", resourceCulture), Global.System.Drawing.Bitmap)
            End Get
        End Property

        Friend ReadOnly Property SaveAs() As Global.System.Drawing.Bitmap
            Get
                Return CType(ResourceManager.GetObject("SaveAs", resourceCulture), Global.System.Drawing.Bitmap)
            End Get
        End Property

        Friend ReadOnly Property SaveWithForecast() As Global.System.Drawing.Bitmap
            Get
                Return CType(ResourceManager.GetObject("SaveWithForecast", resourceCulture), Global.System.Drawing.Bitmap)
            End Get
        End Property

        Friend ReadOnly Property scenarios() As Global.System.Drawing.Bitmap
            Get
                Return CType(ResourceManager.GetObject("scenarios", resourceCulture), Global.System.Drawing.Bitmap)
            End Get
        End Property

        Friend ReadOnly Property Search() As Global.System.Drawing.Bitmap
            Get
                Return CType(ResourceManager.GetObject("Search", resourceCulture), Global.System.Drawing.Bitmap)
            End Get
        End Property

        Friend ReadOnly Property Search_help() As Global.System.Drawing.Bitmap
            Get
                Return CType(ResourceManager.GetObject("Search_help", resourceCulture), Global.System.Drawing.Bitmap)
            End Get
        End Property

        Friend ReadOnly Property Settings() As Global.System.Drawing.Bitmap
            Get
                Return CType(ResourceManager.GetObject("Settings", resourceCulture), Global.System.Drawing.Bitmap)
            End Get
        End Property

        Friend ReadOnly Property Settings___06() As Global.System.Drawing.Bitmap
            Get
                Return CType(ResourceManager.GetObject("Settings___06", resourceCulture), Global.System.Drawing.Bitmap)
            End Get
        End Property

        Friend ReadOnly Property Shape() As Global.System.Drawing.Bitmap
            Get
                Return CType(ResourceManager.GetObject("Shape", resourceCulture), Global.System.Drawing.Bitmap)
            End Get
        End Property

        Friend ReadOnly Property Spectre16x16() As Global.System.Drawing.Bitmap
            Get
                Return CType(ResourceManager.GetObject("Spectre16x16", resourceCulture), Global.System.Drawing.Bitmap)
            End Get
        End Property

        Friend ReadOnly Property SplineChart() As Global.System.Drawing.Bitmap
            Get
                Return CType(ResourceManager.GetObject("SplineChart", resourceCulture), Global.System.Drawing.Bitmap)
            End Get
        End Property

        Friend ReadOnly Property StatusInformationOutline() As Global.System.Drawing.Bitmap
            Get
                Return CType(ResourceManager.GetObject("StatusInformationOutline", resourceCulture), Global.System.Drawing.Bitmap)
            End Get
        End Property

        Friend ReadOnly Property TableToExcel() As Global.System.Drawing.Bitmap
            Get
                Return CType(ResourceManager.GetObject("TableToExcel", resourceCulture), Global.System.Drawing.Bitmap)
            End Get
        End Property

        Friend ReadOnly Property Team_01_WF() As Global.System.Drawing.Bitmap
            Get
                Return CType(ResourceManager.GetObject("Team_01_WF", resourceCulture), Global.System.Drawing.Bitmap)
            End Get
        End Property

        Friend ReadOnly Property Undo() As Global.System.Drawing.Bitmap
            Get
                Return CType(ResourceManager.GetObject("Undo", resourceCulture), Global.System.Drawing.Bitmap)
            End Get
        End Property

        Friend ReadOnly Property UndoCheckBoxList() As Global.System.Drawing.Bitmap
            Get
                Return CType(ResourceManager.GetObject("UndoCheckBoxList", resourceCulture), Global.System.Drawing.Bitmap)
            End Get
        End Property

        Friend ReadOnly Property Unlock() As Global.System.Drawing.Bitmap
            Get
                Return CType(ResourceManager.GetObject("Unlock", resourceCulture), Global.System.Drawing.Bitmap)
            End Get
        End Property

        Friend ReadOnly Property Unlock16x16() As Global.System.Drawing.Bitmap
            Get
                Return CType(ResourceManager.GetObject("Unlock16x16", resourceCulture), Global.System.Drawing.Bitmap)
            End Get
        End Property

        Friend ReadOnly Property UpdateDatabase() As Global.System.Drawing.Bitmap
            Get
                Return CType(ResourceManager.GetObject("UpdateDatabase", resourceCulture), Global.System.Drawing.Bitmap)
            End Get
        End Property

        Friend ReadOnly Property User16x16() As Global.System.Drawing.Bitmap
            Get
                Return CType(ResourceManager.GetObject("User16x16", resourceCulture), Global.System.Drawing.Bitmap)
            End Get
        End Property

        Friend ReadOnly Property UserFeedback() As Global.System.Drawing.Bitmap
            Get
                Return CType(ResourceManager.GetObject("UserFeedback", resourceCulture), Global.System.Drawing.Bitmap)
            End Get
        End Property

        Friend ReadOnly Property Users16x16() As Global.System.Drawing.Bitmap
            Get
                Return CType(ResourceManager.GetObject("Users16x16", resourceCulture), Global.System.Drawing.Bitmap)
            End Get
        End Property

        Friend ReadOnly Property vfp_table() As Global.System.Drawing.Bitmap
            Get
                Return CType(ResourceManager.GetObject("vfp_table", resourceCulture), Global.System.Drawing.Bitmap)
            End Get
        End Property

        Friend ReadOnly Property welltestfromDB() As Global.System.Drawing.Bitmap
            Get
                Return CType(ResourceManager.GetObject("welltestfromDB", resourceCulture), Global.System.Drawing.Bitmap)
            End Get
        End Property

        Friend ReadOnly Property welltestfromExcel() As Global.System.Drawing.Bitmap
            Get
                Return CType(ResourceManager.GetObject("welltestfromExcel", resourceCulture), Global.System.Drawing.Bitmap)
            End Get
        End Property

        Friend ReadOnly Property yellowbox() As Global.System.Drawing.Bitmap
            Get
                Return CType(ResourceManager.GetObject("yellowbox", resourceCulture), Global.System.Drawing.Bitmap)
            End Get
        End Property
    End Module
End Namespace
