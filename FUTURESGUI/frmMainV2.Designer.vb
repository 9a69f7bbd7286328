Partial Class frmMainV2
    Inherits Syncfusion.Windows.Forms.Tools.RibbonForm

    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.  
    'Do not modify it using the code editor.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        components = New System.ComponentModel.Container
        Me.RibbonControlAdv1 = New Syncfusion.Windows.Forms.Tools.RibbonControlAdv
        Me.BackStageView1 = New Syncfusion.Windows.Forms.BackStageView(Me.components)
        Me.BackStage1 = New Syncfusion.Windows.Forms.BackStage
        Me.HomeBackStageTab = New Syncfusion.Windows.Forms.BackStageTab
        Me.BackstageHomeBrowseForModelButton = New System.Windows.Forms.Button
        Me.Label3 = New System.Windows.Forms.Label
        Me.Label2 = New System.Windows.Forms.Label
        Me.Label1 = New System.Windows.Forms.Label
        Me.BackstageHomeNewFTRSButton = New System.Windows.Forms.Button
        Me.BackstageHomeNewModelButton = New System.Windows.Forms.Button
        Me.NewBackStageTab = New Syncfusion.Windows.Forms.BackStageTab
        Me.Label6 = New System.Windows.Forms.Label
        Me.BackstageNewFTRLButton = New System.Windows.Forms.Button
        Me.BackstageNewFTRSButton = New System.Windows.Forms.Button
        Me.BackstageNewModelButton = New System.Windows.Forms.Button
        Me.OpenBackStageTab = New Syncfusion.Windows.Forms.BackStageTab
        Me.BackstageBrowseForDatabaseButton = New System.Windows.Forms.Button
        Me.BackstageBrowseForModelButton = New System.Windows.Forms.Button
        Me.Label4 = New System.Windows.Forms.Label
        Me.Label5 = New System.Windows.Forms.Label
        Me.Label7 = New System.Windows.Forms.Label
        Me.BackStageSeparator1 = New Syncfusion.Windows.Forms.BackStageSeparator
        Me.InfoBackStageTab = New Syncfusion.Windows.Forms.BackStageTab
        Me.Label8 = New System.Windows.Forms.Label
        Me.SaveBackStageTab = New Syncfusion.Windows.Forms.BackStageTab
        Me.BackstageSaveButton = New System.Windows.Forms.Button
        Me.Label9 = New System.Windows.Forms.Label
        Me.SaveAsBackStageTab = New Syncfusion.Windows.Forms.BackStageTab
        Me.BackstageSaveAsBrowseForDBButton = New System.Windows.Forms.Button
        Me.BackstageSaveAsInCurrentDBButton = New System.Windows.Forms.Button
        Me.Label10 = New System.Windows.Forms.Label
        Me.CloseBackStageTab = New Syncfusion.Windows.Forms.BackStageTab
        Me.Label11 = New System.Windows.Forms.Label
        Me.PrintBackStageTab = New Syncfusion.Windows.Forms.BackStageTab
        Me.BackStageSeparator2 = New Syncfusion.Windows.Forms.BackStageSeparator
        Me.OptionsBackStageTab = New Syncfusion.Windows.Forms.BackStageTab
        Me.BackstageOptionsButton = New System.Windows.Forms.Button
        Me.Label12 = New System.Windows.Forms.Label
        Me.AboutBackStageTab = New Syncfusion.Windows.Forms.BackStageTab
        Me.Label13 = New System.Windows.Forms.Label
        Me.BackStageSeparator3 = New Syncfusion.Windows.Forms.BackStageSeparator
        Me.ExitBackStageTab = New Syncfusion.Windows.Forms.BackStageTab
        Me.BackstageExitButton = New System.Windows.Forms.Button
        Me.Label14 = New System.Windows.Forms.Label
        Me.FileToolStripTabItem = New Syncfusion.Windows.Forms.Tools.ToolStripTabItem
        Me.ToolStripEx28 = New Syncfusion.Windows.Forms.Tools.ToolStripEx
        Me.NewModelToolStripButton = New System.Windows.Forms.ToolStripButton
        Me.ToolStripPanelItem17 = New Syncfusion.Windows.Forms.Tools.ToolStripPanelItem
        Me.NewFTRSToolStripButton = New System.Windows.Forms.ToolStripButton
        Me.NewFTRLToolStripButton = New System.Windows.Forms.ToolStripButton
        Me.ToolStripLabel2 = New System.Windows.Forms.ToolStripLabel
        Me.ToolStripEx29 = New Syncfusion.Windows.Forms.Tools.ToolStripEx
        Me.OpenModelToolStripDropDownButton = New System.Windows.Forms.ToolStripDropDownButton
        Me.OpenFromCurrentDatabaseToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem
        Me.OpenFromCurrentDatabaseSeparator = New System.Windows.Forms.ToolStripSeparator
        Me.OpenModelBrowseSeparator = New System.Windows.Forms.ToolStripSeparator
        Me.OpenModelBrowseToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem
        Me.OpenDatabaseToolStripDropDownButton = New System.Windows.Forms.ToolStripDropDownButton
        Me.OpenCurrentDatabaseToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem
        Me.OpenCurrentDatabaseSeparator = New System.Windows.Forms.ToolStripSeparator
        Me.OpenDatabaseBrowseSeparator = New System.Windows.Forms.ToolStripSeparator
        Me.OpenDatabaseBrowseToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem
        Me.OpenPreviousVersionOfModelToolStripButton = New System.Windows.Forms.ToolStripButton
        Me.ToolStripEx30 = New Syncfusion.Windows.Forms.Tools.ToolStripEx
        Me.SaveWithCalcOnFileTabToolStripButton = New System.Windows.Forms.ToolStripButton
        Me.QuickSaveToolStripButton = New System.Windows.Forms.ToolStripButton
        Me.SaveAsToolStripDropDownButton = New System.Windows.Forms.ToolStripDropDownButton
        Me.SaveAsToCurrentDatabaseToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem
        Me.SaveAsCurrentDBSeparator = New System.Windows.Forms.ToolStripSeparator
        Me.SaveAsBrowseSeparator = New System.Windows.Forms.ToolStripSeparator
        Me.SaveAsBrowseToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem
        Me.ToolStripEx35 = New Syncfusion.Windows.Forms.Tools.ToolStripEx
        Me.ModelApprovalsToolStripButton = New System.Windows.Forms.ToolStripButton
        Me.ToolStripPanelItem11 = New Syncfusion.Windows.Forms.Tools.ToolStripPanelItem
        Me.UsersAndAdminsToolStripButton = New System.Windows.Forms.ToolStripButton
        Me.RemoveUserLockToolStripButton = New System.Windows.Forms.ToolStripButton
        Me.ChangeModelPermissionsToolStripButton = New System.Windows.Forms.ToolStripButton
        Me.ToolStripEx34 = New Syncfusion.Windows.Forms.Tools.ToolStripEx
        Me.SearchForModelToolStripButton = New System.Windows.Forms.ToolStripButton
        Me.RefreshAllDBConnectionsToolStripButton = New System.Windows.Forms.ToolStripButton
        Me.ToolStripPanelItem12 = New Syncfusion.Windows.Forms.Tools.ToolStripPanelItem
        Me.ChangeDBItemNameToolStripButton = New System.Windows.Forms.ToolStripButton
        Me.ChangeSpectreGUIDToolStripButton = New System.Windows.Forms.ToolStripButton
        Me.RunMaintenanceNowToolStripButton = New System.Windows.Forms.ToolStripButton
        Me.ToolStripEx32 = New Syncfusion.Windows.Forms.Tools.ToolStripEx
        Me.CloseToolStripButton = New System.Windows.Forms.ToolStripButton
        Me.ExitToolStripButton = New System.Windows.Forms.ToolStripButton
        Me.HomeToolStripTabItem = New Syncfusion.Windows.Forms.Tools.ToolStripTabItem
        Me.ToolStripEx8 = New Syncfusion.Windows.Forms.Tools.ToolStripEx
        Me.ToolStripPanelItem5 = New Syncfusion.Windows.Forms.Tools.ToolStripPanelItem
        Me.UndoToolStripButton = New System.Windows.Forms.ToolStripButton
        Me.RedoToolStripButton = New System.Windows.Forms.ToolStripButton
        Me.ToolStripLabel3 = New System.Windows.Forms.ToolStripLabel
        Me.UndoListToolStripButton = New System.Windows.Forms.ToolStripButton
        Me.ToolStripEx7 = New Syncfusion.Windows.Forms.Tools.ToolStripEx
        Me.PasteToolStripSplitButton = New System.Windows.Forms.ToolStripSplitButton
        Me.PasteToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem
        Me.PasteAsTextToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem
        Me.PasteFormatToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem
        Me.PasteWithoutChildNodesToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem
        Me.ToolStripPanelItem4 = New Syncfusion.Windows.Forms.Tools.ToolStripPanelItem
        Me.CutToolStripButton = New System.Windows.Forms.ToolStripButton
        Me.CopyToolStripSplitButton = New System.Windows.Forms.ToolStripSplitButton
        Me.CopyToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem
        Me.CopyAsTextToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem
        Me.FormatPainterToolStripButton = New System.Windows.Forms.ToolStripButton
        Me.ToolStripEx12 = New Syncfusion.Windows.Forms.Tools.ToolStripEx
        Me.ModelSettingsToolStripButton = New System.Windows.Forms.ToolStripButton
        Me.ToolStripPanelItem13 = New Syncfusion.Windows.Forms.Tools.ToolStripPanelItem
        Me.PermissionsToolStripButton = New System.Windows.Forms.ToolStripButton
        Me.ResetApprovalsToolStripButton = New System.Windows.Forms.ToolStripButton
        Me.DeleteEmptyEntitiesToolStripButton = New System.Windows.Forms.ToolStripButton
        Me.SaveWithCalcOnHomeTabToolStripButton = New System.Windows.Forms.ToolStripButton
        Me.ToolStripEx9 = New Syncfusion.Windows.Forms.Tools.ToolStripEx
        Me.DialogEditToolStripDropDownButton = New System.Windows.Forms.ToolStripDropDownButton
        Me.EditSelectionToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem
        Me.ToolStripSeparator1 = New System.Windows.Forms.ToolStripSeparator
        Me.EditCategorizationToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem
        Me.EditActivityGroupToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem
        Me.EditReportingGroupToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem
        Me.ToolStripSeparator7 = New System.Windows.Forms.ToolStripSeparator
        Me.EditHCFieldToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem
        Me.EditReservoirToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem
        Me.EditInterTankFlowToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem
        Me.EditNetworkToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem
        Me.EditProductionInjectionLinkToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem
        Me.EditNodeToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem
        Me.EditWellElementToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem
        Me.ToolStripSeparator8 = New System.Windows.Forms.ToolStripSeparator
        Me.EditPlannedChangeToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem
        Me.EditCurbToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem
        Me.EditWorkSequenceToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem
        Me.ToolStripSeparator9 = New System.Windows.Forms.ToolStripSeparator
        Me.EditRecurrentPaymentToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem
        Me.EditSpreadsheetCalculationToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem
        Me.TableEditToolStripDropDownButton = New System.Windows.Forms.ToolStripDropDownButton
        Me.TableEditSelectionToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem
        Me.ToolStripSeparator10 = New System.Windows.Forms.ToolStripSeparator
        Me.TableEditCategorizationToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem
        Me.TableEditActivityGroupToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem
        Me.TableEditReportingGroupToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem
        Me.ToolStripSeparator11 = New System.Windows.Forms.ToolStripSeparator
        Me.TableEditHCFieldToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem
        Me.TableEditReservoirToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem
        Me.TableEditInterTankFlowToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem
        Me.TableEditNetworkToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem
        Me.TableEditProductionInjectionLinkToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem
        Me.TableEditNodeToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem
        Me.TableEditWellElementToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem
        Me.ToolStripSeparator12 = New System.Windows.Forms.ToolStripSeparator
        Me.TableEditPlannedChangeToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem
        Me.TableEditCurbToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem
        Me.TableEditWorkSequenceToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem
        Me.ToolStripSeparator13 = New System.Windows.Forms.ToolStripSeparator
        Me.TableEditRecurrentPaymentToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem
        Me.TableEditSpreadsheetCalculationToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem
        Me.AddNewToolStripDropDownButton = New System.Windows.Forms.ToolStripDropDownButton
        Me.AddNewCategorizationToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem
        Me.AddNewActivityGroupToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem
        Me.AddNewReportingGroupToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem
        Me.ToolStripSeparator14 = New System.Windows.Forms.ToolStripSeparator
        Me.AddNewHCFieldToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem
        Me.AddNewReservoirToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem
        Me.AddNewInterTankFlowToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem
        Me.AddNewNetworkToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem
        Me.AddNewProductionInjectionLinkToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem
        Me.AddNewNodeToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem
        Me.AddNewWellElementToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem
        Me.ToolStripSeparator15 = New System.Windows.Forms.ToolStripSeparator
        Me.AddNewPlannedChangeToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem
        Me.AddNewCurbToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem
        Me.AddNewWorkSequenceToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem
        Me.ToolStripSeparator16 = New System.Windows.Forms.ToolStripSeparator
        Me.AddNewRecurrentPaymentToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem
        Me.AddNewSpreadsheetCalculationToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem
        Me.ToolStripEx11 = New Syncfusion.Windows.Forms.Tools.ToolStripEx
        Me.ForecastsToolStripButton = New System.Windows.Forms.ToolStripButton
        Me.StochasticToolStripButton = New System.Windows.Forms.ToolStripButton
        Me.ToolStripPanelItem15 = New Syncfusion.Windows.Forms.Tools.ToolStripPanelItem
        Me.DifferenceForecastToolStripButton = New System.Windows.Forms.ToolStripButton
        Me.SpreadsheetExportsToolStripButton = New System.Windows.Forms.ToolStripButton
        Me.ToolStripLabel1 = New System.Windows.Forms.ToolStripLabel
        Me.ToolStripEx4 = New Syncfusion.Windows.Forms.Tools.ToolStripEx
        Me.ScenariosToolStripButton = New System.Windows.Forms.ToolStripButton
        Me.ReadScenarioSettingsToolStripPanelItem = New Syncfusion.Windows.Forms.Tools.ToolStripPanelItem
        Me.ReadScenarioSettingsToolStripButton = New System.Windows.Forms.ToolStripButton
        Me.ToolStripEx10 = New Syncfusion.Windows.Forms.Tools.ToolStripEx
        Me.ProjectsToolStripButton = New System.Windows.Forms.ToolStripButton
        Me.AssignToProjectToolStripButton = New System.Windows.Forms.ToolStripButton
        Me.MapLayoutToolStripTabItem = New Syncfusion.Windows.Forms.Tools.ToolStripTabItem
        Me.ToolStripEx1 = New Syncfusion.Windows.Forms.Tools.ToolStripEx
        Me.BackgroundColorToolStripButton = New System.Windows.Forms.ToolStripButton
        Me.BackgroundImageToolStripDropDownButton = New System.Windows.Forms.ToolStripDropDownButton
        Me.SelectImageFromDatabaseToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem
        Me.SelectImageFromFileToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem
        Me.ToolStripSeparator5 = New System.Windows.Forms.ToolStripSeparator
        Me.RemoveBackgroundToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem
        Me.ToolStripSeparator4 = New System.Windows.Forms.ToolStripSeparator
        Me.LockBackgroundImageToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem
        Me.ToolStripEx2 = New Syncfusion.Windows.Forms.Tools.ToolStripEx
        Me.DiagramItemShapeToolStripButton = New System.Windows.Forms.ToolStripButton
        Me.DiagramItemFillColorToolStripButton = New System.Windows.Forms.ToolStripButton
        Me.RotateLeftToolStripButton = New System.Windows.Forms.ToolStripButton
        Me.RotateRightToolStripButton = New System.Windows.Forms.ToolStripButton
        Me.AlignmentToolStripEx = New Syncfusion.Windows.Forms.Tools.ToolStripEx
        Me.RemoveOverlapToolStripButton = New System.Windows.Forms.ToolStripButton
        Me.ToolStripPanelItem19 = New Syncfusion.Windows.Forms.Tools.ToolStripPanelItem
        Me.SnapToGridToolStripCheckBox = New Syncfusion.Windows.Forms.Tools.ToolStripCheckBox
        Me.ShowGridlinesToolStripCheckBox = New Syncfusion.Windows.Forms.Tools.ToolStripCheckBox
        Me.PreventOverlapToolStripCheckBox = New Syncfusion.Windows.Forms.Tools.ToolStripCheckBox
        Me.ToolStripEx3 = New Syncfusion.Windows.Forms.Tools.ToolStripEx
        Me.ReadNetworkLayoutToolStripButton = New System.Windows.Forms.ToolStripButton
        Me.ToolStripSeparator19 = New System.Windows.Forms.ToolStripSeparator
        Me.ExportMapToolStripButton = New System.Windows.Forms.ToolStripButton
        Me.ExportViewToolStripButton = New System.Windows.Forms.ToolStripButton
        Me.ImportToolStripTabItem = New Syncfusion.Windows.Forms.Tools.ToolStripTabItem
        Me.ToolStripEx23 = New Syncfusion.Windows.Forms.Tools.ToolStripEx
        Me.ToolStripPanelItem10 = New Syncfusion.Windows.Forms.Tools.ToolStripPanelItem
        Me.WellTestFromDatabaseToolStripButton = New System.Windows.Forms.ToolStripButton
        Me.WelltestFromExcelToolStripButton = New System.Windows.Forms.ToolStripButton
        Me.ToolStripEx22 = New Syncfusion.Windows.Forms.Tools.ToolStripEx
        Me.ProdDataFromRSMToolStripButton = New System.Windows.Forms.ToolStripButton
        Me.ProdDataFromDatabaseToolStripButton = New System.Windows.Forms.ToolStripButton
        Me.ProdDataFromExcelToolStripButton = New System.Windows.Forms.ToolStripButton
        Me.ToolStripEx25 = New Syncfusion.Windows.Forms.Tools.ToolStripEx
        Me.ImportPropertiesFromExcelToolStripButton = New System.Windows.Forms.ToolStripButton
        Me.CreateFromExcelToolStripDropDownButton = New System.Windows.Forms.ToolStripDropDownButton
        Me.CreateFromExcelCategoryMembershipToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem
        Me.CreateFromExcelActivityGroupsToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem
        Me.ToolStripSeparator17 = New System.Windows.Forms.ToolStripSeparator
        Me.CreateFromExcelHCFieldsToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem
        Me.CreateFromExcelReservoirsToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem
        Me.CreateFromExcelNodesToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem
        Me.CreateFromExcelWellsToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem
        Me.ToolStripSeparator18 = New System.Windows.Forms.ToolStripSeparator
        Me.CreateFromExcelPlannedChangesToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem
        Me.CreateFromExcelCurbsToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem
        Me.ToolStripSeparator6 = New System.Windows.Forms.ToolStripSeparator
        Me.CreateFromExcelProjectsToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem
        Me.ToolStripEx16 = New Syncfusion.Windows.Forms.Tools.ToolStripEx
        Me.RunAutoImportToolStripDropDownButton = New System.Windows.Forms.ToolStripDropDownButton
        Me.RunAutoImportFromDatabaseToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem
        Me.LoadAutoImportToDatabaseToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem
        Me.ToolStripSeparator20 = New System.Windows.Forms.ToolStripSeparator
        Me.RunAutoImportFromFileToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem
        Me.EditImportToolStripDropDownButton = New System.Windows.Forms.ToolStripDropDownButton
        Me.NewAutoImportToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem
        Me.ToolStripSeparator21 = New System.Windows.Forms.ToolStripSeparator
        Me.ToolStripSeparator22 = New System.Windows.Forms.ToolStripSeparator
        Me.EditAutoImportBrowseToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem
        Me.ToolStripEx26 = New Syncfusion.Windows.Forms.Tools.ToolStripEx
        Me.ImportVFPTableToolStripButton = New System.Windows.Forms.ToolStripButton
        Me.ImportImageToolStripButton = New System.Windows.Forms.ToolStripButton
        Me.ImportSpreadsheetToolStripButton = New System.Windows.Forms.ToolStripButton
        Me.ResultsToolStripTabItem = New Syncfusion.Windows.Forms.Tools.ToolStripTabItem
        Me.ToolStripEx13 = New Syncfusion.Windows.Forms.Tools.ToolStripEx
        Me.OilReservesReportToolStripDropDownButton = New System.Windows.Forms.ToolStripDropDownButton
        Me.OilReservesSelectionToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem
        Me.ToolStripSeparator2 = New System.Windows.Forms.ToolStripSeparator
        Me.OilReservesByWellToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem
        Me.OilReservesByReservoirToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem
        Me.OilReservesByFieldToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem
        Me.GasReservesReportToolStripDropDownButton = New System.Windows.Forms.ToolStripDropDownButton
        Me.GasReservesSelectionToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem
        Me.ToolStripSeparator3 = New System.Windows.Forms.ToolStripSeparator
        Me.GasReservesByWellToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem
        Me.GasReservesByReservoirToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem
        Me.GasReservesByFieldToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem
        Me.ToolStripPanelItem3 = New Syncfusion.Windows.Forms.Tools.ToolStripPanelItem
        Me.ImpactOfActivityReportToolStripButton = New System.Windows.Forms.ToolStripButton
        Me.PaymentsReportToolStripButton = New System.Windows.Forms.ToolStripButton
        Me.ToolStripEx14 = New Syncfusion.Windows.Forms.Tools.ToolStripEx
        Me.ViewProfilesChartToolStripButton = New System.Windows.Forms.ToolStripButton
        Me.ToolStripPanelItem2 = New Syncfusion.Windows.Forms.Tools.ToolStripPanelItem
        Me.ViewFPRChartToolStripButton = New System.Windows.Forms.ToolStripButton
        Me.ExportChartAsPictureToolStripButton = New System.Windows.Forms.ToolStripButton
        Me.ToolStripLabel4 = New System.Windows.Forms.ToolStripLabel
        Me.ToolStripEx15 = New Syncfusion.Windows.Forms.Tools.ToolStripEx
        Me.ExportProfilesToExcelToolStripButton = New System.Windows.Forms.ToolStripButton
        Me.ToolStripPanelItem7 = New Syncfusion.Windows.Forms.Tools.ToolStripPanelItem
        Me.ExportPaymentProfilesToolStripButton = New System.Windows.Forms.ToolStripButton
        Me.ExportToReservesToolStripDropDownButton = New System.Windows.Forms.ToolStripDropDownButton
        Me.VOLTSToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem
        Me.PHDWinToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem
        Me.GALMELIAToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem
        Me.ToolStripLabel5 = New System.Windows.Forms.ToolStripLabel
        Me.ToolsToolStripTabItem = New Syncfusion.Windows.Forms.Tools.ToolStripTabItem
        Me.ToolStripEx5 = New Syncfusion.Windows.Forms.Tools.ToolStripEx
        Me.AggregateProfilesToolStripButton = New System.Windows.Forms.ToolStripButton
        Me.UncompressProfileToolStripButton = New System.Windows.Forms.ToolStripButton
        Me.ToolStripEx6 = New Syncfusion.Windows.Forms.Tools.ToolStripEx
        Me.CompareModelsToolStripButton = New System.Windows.Forms.ToolStripButton
        Me.ToolStripPanelItem14 = New Syncfusion.Windows.Forms.Tools.ToolStripPanelItem
        Me.CompareNamesToHistoricalToolStripButton = New System.Windows.Forms.ToolStripButton
        Me.CompareNamesInOpenModelsToolStripButton = New System.Windows.Forms.ToolStripButton
        Me.ToolStripEx33 = New Syncfusion.Windows.Forms.Tools.ToolStripEx
        Me.OptionsToolStripButton = New System.Windows.Forms.ToolStripButton
        Me.ViewSessionLogToolStripSplitButton = New System.Windows.Forms.ToolStripSplitButton
        Me.SessionLogToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem
        Me.LogOfCurrentCalculationRunToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem
        Me.ToolStripEx24 = New Syncfusion.Windows.Forms.Tools.ToolStripEx
        Me.AnonymizeModelToolStripButton = New System.Windows.Forms.ToolStripButton
        Me.JobServerToolStripTabItem = New Syncfusion.Windows.Forms.Tools.ToolStripTabItem
        Me.EditJobToolStripButton = New System.Windows.Forms.ToolStripButton
        Me.ToolStripEx27 = New Syncfusion.Windows.Forms.Tools.ToolStripEx
        Me.ServerPropertiesToolStripButton = New System.Windows.Forms.ToolStripButton
        Me.HelpToolStripTabItem = New Syncfusion.Windows.Forms.Tools.ToolStripTabItem
        Me.ToolStripEx17 = New Syncfusion.Windows.Forms.Tools.ToolStripEx
        Me.UpdateLicenseKeyToolStripButton = New System.Windows.Forms.ToolStripButton
        Me.ToolStripEx18 = New Syncfusion.Windows.Forms.Tools.ToolStripEx
        Me.EvvezoHomePageToolStripButton = New System.Windows.Forms.ToolStripButton
        Me.CustomerSupportToolStripButton = New System.Windows.Forms.ToolStripButton
        Me.ChatBotToolStripButton = New System.Windows.Forms.ToolStripButton
        Me.ToolStripPanelItem8 = New Syncfusion.Windows.Forms.Tools.ToolStripPanelItem
        Me.VideoTutorialsToolStripButton = New System.Windows.Forms.ToolStripButton
        Me.TechnicalReferenceToolStripButton = New System.Windows.Forms.ToolStripButton
        Me.ToolStripLabel6 = New System.Windows.Forms.ToolStripLabel
        Me.ToolStripEx19 = New Syncfusion.Windows.Forms.Tools.ToolStripEx
        Me.HelpContentsToolStripButton = New System.Windows.Forms.ToolStripButton
        Me.HelpSearchToolStripButton = New System.Windows.Forms.ToolStripButton
        Me.ReleaseNotesToolStripButton = New System.Windows.Forms.ToolStripButton
        Me.ToolStripEx20 = New Syncfusion.Windows.Forms.Tools.ToolStripEx
        Me.HelpAboutToolStripButton = New System.Windows.Forms.ToolStripButton
        Me.HelpCreditsToolStripButton = New System.Windows.Forms.ToolStripButton
        Me.DebugToolStripEx = New Syncfusion.Windows.Forms.Tools.ToolStripEx
        Me.DebugToggleToolStripButton = New System.Windows.Forms.ToolStripButton
        Me.DebugButtonToolStripButton = New System.Windows.Forms.ToolStripButton
        Me.StatusStripEx1 = New Syncfusion.Windows.Forms.Tools.StatusStripEx
        Me.ToolStripProgressBar = New Syncfusion.Windows.Forms.Tools.StatusStripProgressBar
        Me.ToolStripStatusLabel = New Syncfusion.Windows.Forms.Tools.StatusStripLabel
        Me.ClientToolStripDropDownButton = New System.Windows.Forms.ToolStripDropDownButton
        Me.ServerToolStripDropDownButton = New System.Windows.Forms.ToolStripDropDownButton
        Me.ToolStripPanelItem6 = New Syncfusion.Windows.Forms.Tools.ToolStripPanelItem
        Me.ToolStripPanelItem1 = New Syncfusion.Windows.Forms.Tools.ToolStripPanelItem
        Me.ToolStripButton6 = New System.Windows.Forms.ToolStripButton
        Me.ToolStripButton7 = New System.Windows.Forms.ToolStripButton
        Me.ToolStripButton8 = New System.Windows.Forms.ToolStripButton
        Me.HelpProvider1 = New System.Windows.Forms.HelpProvider
        Me.FuturesImageListAdv = New Syncfusion.Windows.Forms.Tools.ImageListAdv(Me.components)
        Me.ToolStripPanelItem9 = New Syncfusion.Windows.Forms.Tools.ToolStripPanelItem
        Me.ToolStripButton3 = New System.Windows.Forms.ToolStripButton
        Me.ToolStripButton4 = New System.Windows.Forms.ToolStripButton
        Me.ToolStripButton5 = New System.Windows.Forms.ToolStripButton
        Me.ToolStripButton10 = New System.Windows.Forms.ToolStripButton
        Me.MainTabControlAdv = New FUTURES.GUI.EvvezoTabControlAdv
        Me.DatabasesTabPageAdv = New FUTURES.GUI.EvvezoTabPageAdv
        Me.DatabasesEmptyPanel = New System.Windows.Forms.Panel
        Me.Label16 = New System.Windows.Forms.Label
        Me.OpenDatabaseButton = New System.Windows.Forms.Button
        Me.NewFTRSButton = New System.Windows.Forms.Button
        Me.DatabasesDockPage = New FUTURES.GUI.FutureGUIDock
        Me.ModelsTabPageAdv = New FUTURES.GUI.EvvezoTabPageAdv
        Me.ModelsEmptyPanel = New System.Windows.Forms.Panel
        Me.Label15 = New System.Windows.Forms.Label
        Me.OpenModelButton = New System.Windows.Forms.Button
        Me.NewModelButton = New System.Windows.Forms.Button
        Me.ModelsDockPage = New FUTURES.GUI.FutureGUIDock
        Me.ChartsTabPageAdv = New FUTURES.GUI.EvvezoTabPageAdv
        Me.ChartsEmptyPanel = New System.Windows.Forms.Panel
        Me.Label17 = New System.Windows.Forms.Label
        Me.ViewFPRChartButton = New System.Windows.Forms.Button
        Me.ViewForecastButton = New System.Windows.Forms.Button
        Me.ChartsDockPage = New FUTURES.GUI.FutureGUIDock
        Me.ReportsTabPageAdv = New FUTURES.GUI.EvvezoTabPageAdv
        Me.ReportsEmptyPanel = New System.Windows.Forms.Panel
        Me.Label18 = New System.Windows.Forms.Label
        Me.GasReservesByWellButton = New System.Windows.Forms.Button
        Me.OilReservesByWellButton = New System.Windows.Forms.Button
        Me.ReportsDockPage = New FUTURES.GUI.FutureGUIDock
        CType(Me.RibbonControlAdv1, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.RibbonControlAdv1.SuspendLayout()
        CType(Me.BackStage1, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.BackStage1.SuspendLayout()
        Me.HomeBackStageTab.SuspendLayout()
        Me.NewBackStageTab.SuspendLayout()
        Me.OpenBackStageTab.SuspendLayout()
        Me.InfoBackStageTab.SuspendLayout()
        Me.SaveBackStageTab.SuspendLayout()
        Me.SaveAsBackStageTab.SuspendLayout()
        Me.CloseBackStageTab.SuspendLayout()
        Me.OptionsBackStageTab.SuspendLayout()
        Me.AboutBackStageTab.SuspendLayout()
        Me.ExitBackStageTab.SuspendLayout()
        Me.FileToolStripTabItem.Panel.SuspendLayout()
        Me.ToolStripEx28.SuspendLayout()
        Me.ToolStripEx29.SuspendLayout()
        Me.ToolStripEx30.SuspendLayout()
        Me.ToolStripEx35.SuspendLayout()
        Me.ToolStripEx34.SuspendLayout()
        Me.ToolStripEx32.SuspendLayout()
        Me.HomeToolStripTabItem.Panel.SuspendLayout()
        Me.ToolStripEx8.SuspendLayout()
        Me.ToolStripEx7.SuspendLayout()
        Me.ToolStripEx12.SuspendLayout()
        Me.ToolStripEx9.SuspendLayout()
        Me.ToolStripEx11.SuspendLayout()
        Me.ToolStripEx4.SuspendLayout()
        Me.ToolStripEx10.SuspendLayout()
        Me.MapLayoutToolStripTabItem.Panel.SuspendLayout()
        Me.ToolStripEx1.SuspendLayout()
        Me.ToolStripEx2.SuspendLayout()
        Me.AlignmentToolStripEx.SuspendLayout()
        Me.ToolStripEx3.SuspendLayout()
        Me.ImportToolStripTabItem.Panel.SuspendLayout()
        Me.ToolStripEx23.SuspendLayout()
        Me.ToolStripEx22.SuspendLayout()
        Me.ToolStripEx25.SuspendLayout()
        Me.ToolStripEx16.SuspendLayout()
        Me.ToolStripEx26.SuspendLayout()
        Me.ResultsToolStripTabItem.Panel.SuspendLayout()
        Me.ToolStripEx13.SuspendLayout()
        Me.ToolStripEx14.SuspendLayout()
        Me.ToolStripEx15.SuspendLayout()
        Me.ToolsToolStripTabItem.Panel.SuspendLayout()
        Me.ToolStripEx5.SuspendLayout()
        Me.ToolStripEx6.SuspendLayout()
        Me.ToolStripEx33.SuspendLayout()
        Me.ToolStripEx24.SuspendLayout()
        Me.JobServerToolStripTabItem.Panel.SuspendLayout()
        Me.ToolStripEx27.SuspendLayout()
        Me.HelpToolStripTabItem.Panel.SuspendLayout()
        Me.ToolStripEx17.SuspendLayout()
        Me.ToolStripEx18.SuspendLayout()
        Me.ToolStripEx19.SuspendLayout()
        Me.ToolStripEx20.SuspendLayout()
        Me.DebugToolStripEx.SuspendLayout()
        Me.StatusStripEx1.SuspendLayout()
        CType(Me.MainTabControlAdv, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.MainTabControlAdv.SuspendLayout()
        Me.DatabasesTabPageAdv.SuspendLayout()
        Me.DatabasesEmptyPanel.SuspendLayout()
        Me.ModelsTabPageAdv.SuspendLayout()
        Me.ModelsEmptyPanel.SuspendLayout()
        Me.ChartsTabPageAdv.SuspendLayout()
        Me.ChartsEmptyPanel.SuspendLayout()
        Me.ReportsTabPageAdv.SuspendLayout()
        Me.ReportsEmptyPanel.SuspendLayout()
        Me.SuspendLayout()
        '
        'RibbonControlAdv1
        '
        Me.RibbonControlAdv1.AutoLayoutToolStrip = True
        Me.RibbonControlAdv1.BackStageView = Me.BackStageView1
        Me.RibbonControlAdv1.EnableRibbonCustomization = False
        Me.RibbonControlAdv1.EnableSimplifiedLayoutMode = True
        Me.RibbonControlAdv1.Font = New System.Drawing.Font("Segoe UI", 8.25!)
        Me.RibbonControlAdv1.Header.AddMainItem(Me.FileToolStripTabItem)
        Me.RibbonControlAdv1.Header.AddMainItem(Me.HomeToolStripTabItem)
        Me.RibbonControlAdv1.Header.AddMainItem(Me.MapLayoutToolStripTabItem)
        Me.RibbonControlAdv1.Header.AddMainItem(Me.ImportToolStripTabItem)
        Me.RibbonControlAdv1.Header.AddMainItem(Me.ResultsToolStripTabItem)
        Me.RibbonControlAdv1.Header.AddMainItem(Me.ToolsToolStripTabItem)
        Me.RibbonControlAdv1.Header.AddMainItem(Me.JobServerToolStripTabItem)
        Me.RibbonControlAdv1.Header.AddMainItem(Me.HelpToolStripTabItem)
        Me.HelpProvider1.SetHelpNavigator(Me.RibbonControlAdv1, System.Windows.Forms.HelpNavigator.TableOfContents)
        Me.HelpProvider1.SetHelpString(Me.RibbonControlAdv1, "")
        Me.RibbonControlAdv1.Location = New System.Drawing.Point(1, 0)
        Me.RibbonControlAdv1.Margin = New System.Windows.Forms.Padding(4)
        Me.RibbonControlAdv1.MenuButtonEnabled = False
        Me.RibbonControlAdv1.MenuButtonFont = New System.Drawing.Font("Segoe UI", 8.25!)
        Me.RibbonControlAdv1.MenuButtonText = "Backstage"
        Me.RibbonControlAdv1.MenuButtonWidth = 56
        Me.RibbonControlAdv1.MenuColor = System.Drawing.Color.FromArgb(CType(CType(0, Byte), Integer), CType(CType(114, Byte), Integer), CType(CType(198, Byte), Integer))
        Me.RibbonControlAdv1.Name = "RibbonControlAdv1"
        Me.RibbonControlAdv1.OfficeColorScheme = Syncfusion.Windows.Forms.Tools.ToolStripEx.ColorScheme.Managed
        Me.RibbonControlAdv1.OfficeMenu.AllowDrop = True
        Me.RibbonControlAdv1.OfficeMenu.AutoClose = False
        Me.RibbonControlAdv1.OfficeMenu.ImageScalingSize = New System.Drawing.Size(24, 24)
        Me.RibbonControlAdv1.OfficeMenu.Name = "OfficeMenu"
        Me.RibbonControlAdv1.OfficeMenu.ShowItemToolTips = True
        Me.RibbonControlAdv1.OfficeMenu.Size = New System.Drawing.Size(12, 65)
        Me.RibbonControlAdv1.QuickPanelImageLayout = System.Windows.Forms.PictureBoxSizeMode.AutoSize
        Me.RibbonControlAdv1.RibbonHeaderImage = Syncfusion.Windows.Forms.Tools.RibbonHeaderImage.None
        Me.RibbonControlAdv1.RibbonStyle = Syncfusion.Windows.Forms.Tools.RibbonStyle.Office2016
        Me.RibbonControlAdv1.SelectedTab = Me.JobServerToolStripTabItem
        Me.HelpProvider1.SetShowHelp(Me.RibbonControlAdv1, True)
        Me.RibbonControlAdv1.ShowRibbonDisplayOptionButton = False
        Me.RibbonControlAdv1.Size = New System.Drawing.Size(2181, 234)
        Me.RibbonControlAdv1.SystemText.QuickAccessDialogDropDownName = "Start menu"
        Me.RibbonControlAdv1.SystemText.RenameDisplayLabelText = "&Display Name:"
        Me.RibbonControlAdv1.TabIndex = 0
        Me.RibbonControlAdv1.Text = "Evvezo FUTURES A7"
        Me.RibbonControlAdv1.ThemeName = "Office2016"
        Me.RibbonControlAdv1.ThemeStyle.MoreCommandsStyle.PropertyGridViewBorderColor = System.Drawing.Color.FromArgb(CType(CType(171, Byte), Integer), CType(CType(171, Byte), Integer), CType(CType(171, Byte), Integer))
        Me.RibbonControlAdv1.TitleColor = System.Drawing.Color.FromArgb(CType(CType(59, Byte), Integer), CType(CType(59, Byte), Integer), CType(CType(59, Byte), Integer))
        '
        'BackStageView1
        '
        Me.BackStageView1.BackStage = Me.BackStage1
        Me.BackStageView1.HostControl = Nothing
        Me.BackStageView1.HostForm = Me
        '
        'BackStage1
        '
        Me.BackStage1.AllowDrop = True
        Me.BackStage1.BackStagePanelWidth = 130
        Me.BackStage1.BeforeTouchSize = New System.Drawing.Size(1899, 838)
        Me.BackStage1.BorderStyle = System.Windows.Forms.BorderStyle.None
        Me.BackStage1.ChildItemSize = New System.Drawing.Size(80, 140)
        Me.BackStage1.Controls.Add(Me.HomeBackStageTab)
        Me.BackStage1.Controls.Add(Me.NewBackStageTab)
        Me.BackStage1.Controls.Add(Me.OpenBackStageTab)
        Me.BackStage1.Controls.Add(Me.BackStageSeparator1)
        Me.BackStage1.Controls.Add(Me.InfoBackStageTab)
        Me.BackStage1.Controls.Add(Me.SaveBackStageTab)
        Me.BackStage1.Controls.Add(Me.SaveAsBackStageTab)
        Me.BackStage1.Controls.Add(Me.CloseBackStageTab)
        Me.BackStage1.Controls.Add(Me.PrintBackStageTab)
        Me.BackStage1.Controls.Add(Me.BackStageSeparator2)
        Me.BackStage1.Controls.Add(Me.OptionsBackStageTab)
        Me.BackStage1.Controls.Add(Me.AboutBackStageTab)
        Me.BackStage1.Controls.Add(Me.BackStageSeparator3)
        Me.BackStage1.Controls.Add(Me.ExitBackStageTab)
        Me.BackStage1.Font = New System.Drawing.Font("Segoe UI", 8.25!)
        Me.BackStage1.ItemSize = New System.Drawing.Size(60, 40)
        Me.BackStage1.Location = New System.Drawing.Point(0, 0)
        Me.BackStage1.Margin = New System.Windows.Forms.Padding(4)
        Me.BackStage1.MinimumSize = New System.Drawing.Size(100, 658)
        Me.BackStage1.Name = "BackStage1"
        Me.BackStage1.OfficeColorScheme = Syncfusion.Windows.Forms.Tools.ToolStripEx.ColorScheme.Managed
        Me.BackStage1.Size = New System.Drawing.Size(1899, 838)
        Me.BackStage1.TabIndex = 3
        Me.BackStage1.ThemeName = "BackStage2016Renderer"
        Me.BackStage1.ThemeStyle.PrimitiveButtonStyle.DisabledNextPageImage = Nothing
        Me.BackStage1.Visible = False
        '
        'HomeBackStageTab
        '
        Me.HomeBackStageTab.Accelerator = ""
        Me.HomeBackStageTab.BackColor = System.Drawing.Color.White
        Me.HomeBackStageTab.Controls.Add(Me.BackstageHomeBrowseForModelButton)
        Me.HomeBackStageTab.Controls.Add(Me.Label3)
        Me.HomeBackStageTab.Controls.Add(Me.Label2)
        Me.HomeBackStageTab.Controls.Add(Me.Label1)
        Me.HomeBackStageTab.Controls.Add(Me.BackstageHomeNewFTRSButton)
        Me.HomeBackStageTab.Controls.Add(Me.BackstageHomeNewModelButton)
        Me.HomeBackStageTab.Image = Nothing
        Me.HomeBackStageTab.ImageSize = New System.Drawing.Size(16, 16)
        Me.HomeBackStageTab.Location = New System.Drawing.Point(59, 0)
        Me.HomeBackStageTab.Margin = New System.Windows.Forms.Padding(4)
        Me.HomeBackStageTab.Name = "HomeBackStageTab"
        Me.HomeBackStageTab.Placement = Syncfusion.Windows.Forms.BackStageItemPlacement.Top
        Me.HomeBackStageTab.Position = New System.Drawing.Point(11, 68)
        Me.HomeBackStageTab.ShowCloseButton = True
        Me.HomeBackStageTab.Size = New System.Drawing.Size(1840, 838)
        Me.HomeBackStageTab.TabIndex = 2
        Me.HomeBackStageTab.Text = "Home"
        Me.HomeBackStageTab.ThemesEnabled = False
        '
        'BackstageHomeBrowseForModelButton
        '
        Me.BackstageHomeBrowseForModelButton.AutoSize = True
        Me.BackstageHomeBrowseForModelButton.AutoSizeMode = System.Windows.Forms.AutoSizeMode.GrowAndShrink
        Me.BackstageHomeBrowseForModelButton.BackColor = System.Drawing.Color.Transparent
        Me.BackstageHomeBrowseForModelButton.FlatAppearance.BorderSize = 0
        Me.BackstageHomeBrowseForModelButton.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.BackstageHomeBrowseForModelButton.Location = New System.Drawing.Point(309, 486)
        Me.BackstageHomeBrowseForModelButton.Margin = New System.Windows.Forms.Padding(4)
        Me.BackstageHomeBrowseForModelButton.Name = "BackstageHomeBrowseForModelButton"
        Me.BackstageHomeBrowseForModelButton.Size = New System.Drawing.Size(152, 33)
        Me.BackstageHomeBrowseForModelButton.TabIndex = 4
        Me.BackstageHomeBrowseForModelButton.Text = "View more files ..."
        Me.BackstageHomeBrowseForModelButton.UseVisualStyleBackColor = False
        '
        'Label3
        '
        Me.Label3.AutoSize = True
        Me.Label3.Font = New System.Drawing.Font("Segoe UI Semibold", 12.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label3.Location = New System.Drawing.Point(60, 384)
        Me.Label3.Margin = New System.Windows.Forms.Padding(4, 0, 4, 0)
        Me.Label3.Name = "Label3"
        Me.Label3.Size = New System.Drawing.Size(88, 32)
        Me.Label3.TabIndex = 3
        Me.Label3.Text = "Recent"
        '
        'Label2
        '
        Me.Label2.AutoSize = True
        Me.Label2.Font = New System.Drawing.Font("Segoe UI Semibold", 12.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label2.Location = New System.Drawing.Point(60, 120)
        Me.Label2.Margin = New System.Windows.Forms.Padding(4, 0, 4, 0)
        Me.Label2.Name = "Label2"
        Me.Label2.Size = New System.Drawing.Size(63, 32)
        Me.Label2.TabIndex = 2
        Me.Label2.Text = "New"
        '
        'Label1
        '
        Me.Label1.AutoSize = True
        Me.Label1.Font = New System.Drawing.Font("Segoe UI Semibold", 20.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label1.Location = New System.Drawing.Point(30, 30)
        Me.Label1.Margin = New System.Windows.Forms.Padding(4, 0, 4, 0)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(136, 55)
        Me.Label1.TabIndex = 1
        Me.Label1.Text = "Home"
        '
        'BackstageHomeNewFTRSButton
        '
        Me.BackstageHomeNewFTRSButton.Location = New System.Drawing.Point(309, 180)
        Me.BackstageHomeNewFTRSButton.Margin = New System.Windows.Forms.Padding(4)
        Me.BackstageHomeNewFTRSButton.Name = "BackstageHomeNewFTRSButton"
        Me.BackstageHomeNewFTRSButton.Size = New System.Drawing.Size(112, 112)
        Me.BackstageHomeNewFTRSButton.TabIndex = 0
        Me.BackstageHomeNewFTRSButton.Text = "File DB" & Global.Microsoft.VisualBasic.ChrW(13) & Global.Microsoft.VisualBasic.ChrW(10) & "*.ftrs"
        Me.BackstageHomeNewFTRSButton.UseVisualStyleBackColor = True
        '
        'BackstageHomeNewModelButton
        '
        Me.BackstageHomeNewModelButton.Location = New System.Drawing.Point(105, 180)
        Me.BackstageHomeNewModelButton.Margin = New System.Windows.Forms.Padding(4)
        Me.BackstageHomeNewModelButton.Name = "BackstageHomeNewModelButton"
        Me.BackstageHomeNewModelButton.Size = New System.Drawing.Size(112, 112)
        Me.BackstageHomeNewModelButton.TabIndex = 0
        Me.BackstageHomeNewModelButton.Text = "Model"
        Me.BackstageHomeNewModelButton.UseVisualStyleBackColor = True
        '
        'NewBackStageTab
        '
        Me.NewBackStageTab.Accelerator = ""
        Me.NewBackStageTab.BackColor = System.Drawing.Color.White
        Me.NewBackStageTab.Controls.Add(Me.Label6)
        Me.NewBackStageTab.Controls.Add(Me.BackstageNewFTRLButton)
        Me.NewBackStageTab.Controls.Add(Me.BackstageNewFTRSButton)
        Me.NewBackStageTab.Controls.Add(Me.BackstageNewModelButton)
        Me.NewBackStageTab.Image = Nothing
        Me.NewBackStageTab.ImageSize = New System.Drawing.Size(16, 16)
        Me.NewBackStageTab.Location = New System.Drawing.Point(59, 0)
        Me.NewBackStageTab.Margin = New System.Windows.Forms.Padding(4)
        Me.NewBackStageTab.Name = "NewBackStageTab"
        Me.NewBackStageTab.Placement = Syncfusion.Windows.Forms.BackStageItemPlacement.Top
        Me.NewBackStageTab.Position = New System.Drawing.Point(69, 126)
        Me.NewBackStageTab.ShowCloseButton = True
        Me.NewBackStageTab.Size = New System.Drawing.Size(1840, 838)
        Me.NewBackStageTab.TabIndex = 3
        Me.NewBackStageTab.Text = "New"
        Me.NewBackStageTab.ThemesEnabled = False
        '
        'Label6
        '
        Me.Label6.AutoSize = True
        Me.Label6.Font = New System.Drawing.Font("Segoe UI Semibold", 20.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label6.Location = New System.Drawing.Point(30, 30)
        Me.Label6.Margin = New System.Windows.Forms.Padding(4, 0, 4, 0)
        Me.Label6.Name = "Label6"
        Me.Label6.Size = New System.Drawing.Size(108, 55)
        Me.Label6.TabIndex = 7
        Me.Label6.Text = "New"
        '
        'BackstageNewFTRLButton
        '
        Me.BackstageNewFTRLButton.Location = New System.Drawing.Point(423, 120)
        Me.BackstageNewFTRLButton.Margin = New System.Windows.Forms.Padding(4)
        Me.BackstageNewFTRLButton.Name = "BackstageNewFTRLButton"
        Me.BackstageNewFTRLButton.Size = New System.Drawing.Size(112, 112)
        Me.BackstageNewFTRLButton.TabIndex = 5
        Me.BackstageNewFTRLButton.Text = "Oracle or SQL" & Global.Microsoft.VisualBasic.ChrW(13) & Global.Microsoft.VisualBasic.ChrW(10) & "*.ftrl"
        Me.BackstageNewFTRLButton.UseVisualStyleBackColor = True
        '
        'BackstageNewFTRSButton
        '
        Me.BackstageNewFTRSButton.Location = New System.Drawing.Point(240, 120)
        Me.BackstageNewFTRSButton.Margin = New System.Windows.Forms.Padding(4)
        Me.BackstageNewFTRSButton.Name = "BackstageNewFTRSButton"
        Me.BackstageNewFTRSButton.Size = New System.Drawing.Size(112, 112)
        Me.BackstageNewFTRSButton.TabIndex = 5
        Me.BackstageNewFTRSButton.Text = "File DB" & Global.Microsoft.VisualBasic.ChrW(13) & Global.Microsoft.VisualBasic.ChrW(10) & "*.ftrs"
        Me.BackstageNewFTRSButton.UseVisualStyleBackColor = True
        '
        'BackstageNewModelButton
        '
        Me.BackstageNewModelButton.Location = New System.Drawing.Point(60, 120)
        Me.BackstageNewModelButton.Margin = New System.Windows.Forms.Padding(4)
        Me.BackstageNewModelButton.Name = "BackstageNewModelButton"
        Me.BackstageNewModelButton.Size = New System.Drawing.Size(112, 112)
        Me.BackstageNewModelButton.TabIndex = 6
        Me.BackstageNewModelButton.Text = "Model"
        Me.BackstageNewModelButton.UseVisualStyleBackColor = True
        '
        'OpenBackStageTab
        '
        Me.OpenBackStageTab.Accelerator = ""
        Me.OpenBackStageTab.BackColor = System.Drawing.Color.White
        Me.OpenBackStageTab.Controls.Add(Me.BackstageBrowseForDatabaseButton)
        Me.OpenBackStageTab.Controls.Add(Me.BackstageBrowseForModelButton)
        Me.OpenBackStageTab.Controls.Add(Me.Label4)
        Me.OpenBackStageTab.Controls.Add(Me.Label5)
        Me.OpenBackStageTab.Controls.Add(Me.Label7)
        Me.OpenBackStageTab.Image = Nothing
        Me.OpenBackStageTab.ImageSize = New System.Drawing.Size(16, 16)
        Me.OpenBackStageTab.Location = New System.Drawing.Point(59, 0)
        Me.OpenBackStageTab.Margin = New System.Windows.Forms.Padding(4)
        Me.OpenBackStageTab.Name = "OpenBackStageTab"
        Me.OpenBackStageTab.Placement = Syncfusion.Windows.Forms.BackStageItemPlacement.Top
        Me.OpenBackStageTab.Position = New System.Drawing.Point(127, 184)
        Me.OpenBackStageTab.ShowCloseButton = True
        Me.OpenBackStageTab.Size = New System.Drawing.Size(1840, 838)
        Me.OpenBackStageTab.TabIndex = 4
        Me.OpenBackStageTab.Text = "Open"
        Me.OpenBackStageTab.ThemesEnabled = False
        '
        'BackstageBrowseForDatabaseButton
        '
        Me.BackstageBrowseForDatabaseButton.AutoSize = True
        Me.BackstageBrowseForDatabaseButton.AutoSizeMode = System.Windows.Forms.AutoSizeMode.GrowAndShrink
        Me.BackstageBrowseForDatabaseButton.BackColor = System.Drawing.Color.Transparent
        Me.BackstageBrowseForDatabaseButton.FlatAppearance.BorderSize = 0
        Me.BackstageBrowseForDatabaseButton.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.BackstageBrowseForDatabaseButton.Location = New System.Drawing.Point(372, 519)
        Me.BackstageBrowseForDatabaseButton.Margin = New System.Windows.Forms.Padding(4)
        Me.BackstageBrowseForDatabaseButton.Name = "BackstageBrowseForDatabaseButton"
        Me.BackstageBrowseForDatabaseButton.Size = New System.Drawing.Size(152, 33)
        Me.BackstageBrowseForDatabaseButton.TabIndex = 10
        Me.BackstageBrowseForDatabaseButton.Text = "View more files ..."
        Me.BackstageBrowseForDatabaseButton.UseVisualStyleBackColor = False
        '
        'BackstageBrowseForModelButton
        '
        Me.BackstageBrowseForModelButton.AutoSize = True
        Me.BackstageBrowseForModelButton.AutoSizeMode = System.Windows.Forms.AutoSizeMode.GrowAndShrink
        Me.BackstageBrowseForModelButton.BackColor = System.Drawing.Color.Transparent
        Me.BackstageBrowseForModelButton.FlatAppearance.BorderSize = 0
        Call Me.InitializeComponentPart2()
        Call Me.InitializeComponentPart3()
        Call Me.InitializeComponentPart4()
        Call Me.InitializeComponentPart5()
        Call Me.InitializeComponentPart6()
    End Sub

End Class
