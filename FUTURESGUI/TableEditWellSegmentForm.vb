' Provides the editing table for Well objects, built on the unbound table-edit form with the
' "Wells Table" caption. The constructor adds a "Decline Options..." button in front of the OK and
' Cancel buttons. SetupTable prepares the grid's editors in a fixed sequence: the reservoir and
' parent-node combo boxes, then the two browse columns pointed at the model database, then the
' remaining combo boxes. The private fields keep decline-related texts and two flags, and a helper
' locks a row's activity-group cells.
Imports FUTURES.Core

Partial Public Class TableEditWellSegmentForm
    Inherits TableEditFormUnbound

#Region "Fields"
    Private m_ReadingRowDataFromEntity As Boolean = False
    Private m_WarningAboutWaterCutGiven As Boolean = False
    Private m_DeclineInitialOilRateText, m_DeclineInitialGasRateText, m_DeclineInitialWcText As String
    Private m_Decline_d_OilRateText, m_Decline_d_OilCutText, m_Decline_d_GasRateText As String
    Private m_DeclineInitialLiquidRateText, m_DeclineInitialCgrText, m_DeclineInitialWgrText As String
    Private m_GorTrendInitialText As String
    ''' <summary>
    ''' Fixed display texts naming three ways of deriving oil from declines.
    ''' </summary>
    Private Const indepRateAndCutString As String = "From independent oil-rate and oil-cut declines"
    Private Const rateDeclineString As String = "Oil-rate decline with liquid trend"
    Private Const cutDeclineString As String = "Oil-cut decline with liquid trend"
#End Region

#Region "Properties"
    Private WithEvents DeclineOptionsButton As Button
#End Region

#Region "Constructors"
    Public Sub New(ParentRun As Model)
        MyBase.New(ParentRun, "Wells Table", GetType(Well))

        DeclineOptionsButton = New Button
        DeclineOptionsButton.AutoSize = True
        DeclineOptionsButton.Dock = DockStyle.Left
        DeclineOptionsButton.FlatStyle = FlatStyle.System
        DeclineOptionsButton.Location = New System.Drawing.Point(100, 3)
        DeclineOptionsButton.Name = "DeclineOptionsButton"
        DeclineOptionsButton.Size = New System.Drawing.Size(150, 25)
        DeclineOptionsButton.TabIndex = 3
        DeclineOptionsButton.Text = "Decline Options..."
        DeclineOptionsButton.UseVisualStyleBackColor = True

        ' OK and Cancel are removed and re-added so that column 0 of row 0 is free for the new
        ' button, giving three buttons in the three columns.
        With TableLayoutPanel1
            .ColumnCount = 3
            .Controls.Remove(btnOK)
            .Controls.Remove(btnCancel)
            .Controls.Add(DeclineOptionsButton, 0, 0)
            .Controls.Add(btnOK, 1, 0)
            .Controls.Add(btnCancel, 2, 0)
        End With
    End Sub
#End Region

#Region "Methods"
    Protected Overrides Sub SetupTable()
        SetupReservoirComboBox()
        SetupParentNodeComboBox()
        ' Both casts expect these columns to be DataGridViewTextBoxBrowseColumn. Otherwise they
        ' throw InvalidCastException, and a misspelled column name returns Nothing.
        CType(DGVEditTable.Columns("Tubing Name"), DataGridViewTextBoxBrowseColumn).SetDatabaseAddressAndItemType(ParentModel.Database.Address, EvvezoBrowser.TypesToOpen.Pipelines)
        CType(DGVEditTable.Columns("Name of Spectre"), DataGridViewTextBoxBrowseColumn).SetDatabaseAddressAndItemType(ParentModel.Database.Address, EvvezoBrowser.TypesToOpen.Spectres)
        SetupOtherComboBoxes()
    End Sub

    ''' <summary>
    ''' Only the given row is affected. Indexing Cells by a column name the grid lacks throws an
    ''' exception rather than returning Nothing.
    ''' </summary>
    Private Sub SetActivityGroupColumnsAsReadOnly(ByVal rowToModify As DataGridViewRow)
        With rowToModify
            .Cells("Activity Group").ReadOnly = True
            .Cells("Activity Group Link").ReadOnly = True
            .Cells("Activity Group Lag").ReadOnly = True
        End With
    End Sub
#End Region

End Class
