' Defines, for the FUTUREDatabase class, the column layout of five tables
' (GUIReservoirsContainers, Images, AutoImports, GUIHCFields, GUIReservoirs), and adds a one-time
' copy of field names from GUIReservoirs into GUIHCFields. Each Update method follows one pattern.
' It builds a DatabaseTableSpecification, creates one ColumnSpecification per column against it,
' marks the index columns, and then calls UpdateDatabase. Images and AutoImports keep their
' finished specification in the ImagesMainTable and AutoImportsMainTable members.
' ConvertHCFieldsToTable runs SQL against GUIHCFields.HCField and GUIReservoirs.Run/HCField, so
' both tables must already hold those columns when it is called.
Partial Public Class FUTUREDatabase
    Inherits GenericWriteableDatabase

    ''' <summary>
    ''' Builds the schema for GUIReservoirsContainers, one row per container and run, holding
    ''' display settings, background image placement and map extents.
    ''' </summary>
    Private Sub UpdateGUIReservoirsContainersTable()
        Dim tbl As New DatabaseTableSpecification(Me, "GUIReservoirsContainers", True)
        ' This table gets a generated id column, unlike Images and AutoImports, which are keyed by
        ' their GUID column instead.
        tbl.AddIdColumn()

        Dim CIRun As New ColumnSpecification(tbl, FutureDataType.ftString, "Run")
        ' Run carries the clustered index and ReservoirsContainer a secondary one, so rows are
        ' laid out by run and can be found by container name within it.
        CIRun.IndexRequirements = DatabaseTableIndexing.ftClusteredIndexOrPartOfIndexOrientedTable

        Dim CISortedKey As New ColumnSpecification(tbl, FutureDataType.ftString, "ReservoirsContainer")
        CISortedKey.IndexRequirements = DatabaseTableIndexing.ftSimpleOrPartOfIndexOrientedTable

        Dim CIQuickViews As New ColumnSpecification(tbl, FutureDataType.ftMemo, "QuickViews")
        Dim CIStraightLines As New ColumnSpecification(tbl, FutureDataType.ftBoolean, "StraightLines")

        Dim CIRemarks As New ColumnSpecification(tbl, FutureDataType.ftMemo, "Remarks")

        Dim CIBackgroundImageGuid As New ColumnSpecification(tbl, FutureDataType.ftString, "BackgroundImageGuid")
        ' The back colour is kept as text, not as a number, under the column name BackColorHTML.
        Dim CIBackgroundImageBackColor As New ColumnSpecification(tbl, FutureDataType.ftString, "BackColorHTML")
        Dim CIIsImageFixedAspectRatio As New ColumnSpecification(tbl, FutureDataType.ftBoolean, "IsImageFixedAspectRatio")
        ' Image placement (top, left, width, height, angle) and the map extents below are plain
        ' doubles, and nothing here constrains their ranges.
        Dim CIBackgroundImageTop As New ColumnSpecification(tbl, FutureDataType.ftdouble, "BackgroundImageTop")
        Dim CIBackgroundImageLeft As New ColumnSpecification(tbl, FutureDataType.ftdouble, "BackgroundImageLeft")
        Dim CIBackgroundImageWidth As New ColumnSpecification(tbl, FutureDataType.ftdouble, "BackgroundImageWidth")
        Dim CIBackgroundImageHeight As New ColumnSpecification(tbl, FutureDataType.ftdouble, "BackgroundImageHeight")
        Dim CIBackgroundImageAngle As New ColumnSpecification(tbl, FutureDataType.ftdouble, "BackgroundImageAngle")
        Dim CIMapTop As New ColumnSpecification(tbl, FutureDataType.ftdouble, "MapTop")
        Dim CIMapLeft As New ColumnSpecification(tbl, FutureDataType.ftdouble, "MapLeft")
        Dim CIMapWidth As New ColumnSpecification(tbl, FutureDataType.ftdouble, "MapWidth")
        Dim CIMapHeight As New ColumnSpecification(tbl, FutureDataType.ftdouble, "MapHeight")

        ' Each column above is created with tbl as its owner before this call, so a new column has
        ' to be constructed above this line to take part in the update.
        tbl.UpdateDatabase()
    End Sub

    ''' <summary>
    ''' Builds the schema for the Images table, keyed by the ImageGUID string rather than by an id
    ''' column.
    ''' </summary>
    Private Sub UpdateImagesTable()
        Dim tbl As New DatabaseTableSpecification(Me, "Images", False)
        Dim CIImageGUID As New ColumnSpecification(tbl, FutureDataType.ftString, "ImageGUID")
        CIImageGUID.IndexRequirements = DatabaseTableIndexing.ftClusteredIndexOrPartOfIndexOrientedTable

        ' The shared standard item columns are inserted after the key column and before the
        ' image-specific columns, so the column list is built in that order.
        Me.AddStandardDatabaseItemColumnsTo(tbl)

        ' Holds the image bytes themselves as a binary large object.
        Dim CIImageFile As New ColumnSpecification(tbl, FutureDataType.ftBinaryLargeObject, "ImageFile")

        ' The two corners, top-left and bottom-right, bound the image. For example, (0, 10) and
        ' (5, 0) span a 5 by 10 area if Y decreases downward.
        Dim CITopLeftXCoord As New ColumnSpecification(tbl, FutureDataType.ftdouble, "TopLeftXCoord")
        Dim CITopLeftYCoord As New ColumnSpecification(tbl, FutureDataType.ftdouble, "TopLeftYCoord")
        Dim CIBottomRightXCoord As New ColumnSpecification(tbl, FutureDataType.ftdouble, "BottomRightXCoord")
        Dim CIBottomRightYCoord As New ColumnSpecification(tbl, FutureDataType.ftdouble, "BottomRightYCoord")

        tbl.UpdateDatabase()

        ' The specification is stored only after UpdateDatabase returns, so the member stays unset
        ' if the update throws.
        ImagesMainTable = tbl
    End Sub

    ''' <summary>
    ''' Builds the AutoImports table in the same GUID-keyed shape as Images, with the import
    ''' definition held as one XML text column.
    ''' </summary>
    Private Sub UpdateAutoImportsTable()
        Dim tbl As New DatabaseTableSpecification(Me, "AutoImports", False)
        Dim AutoImportGUID As New ColumnSpecification(tbl, FutureDataType.ftString, "AutoImportGUID")
        AutoImportGUID.IndexRequirements = DatabaseTableIndexing.ftClusteredIndexOrPartOfIndexOrientedTable

        Me.AddStandardDatabaseItemColumnsTo(tbl)

        ' Memo type, so the XML is not limited to the length of an ordinary string column.
        Dim CIXMLString As New ColumnSpecification(tbl, FutureDataType.ftMemo, "XMLString")

        tbl.UpdateDatabase()

        ' Kept for other members of the class, in the same way as ImagesMainTable above.
        AutoImportsMainTable = tbl
    End Sub

    ''' <summary>
    ''' Builds GUIHCFields, a list of field names per run, which ConvertHCFieldsToTable fills.
    ''' </summary>
    Private Sub UpdateGUIHCFieldsTable()
        Dim tbl As New DatabaseTableSpecification(Me, "GUIHCFields", True)
        tbl.AddIdColumn()

        Dim CIRun As New ColumnSpecification(tbl, FutureDataType.ftString, "Run")
        ' Same index layout as GUIReservoirsContainers, clustered by Run and with a secondary
        ' index on the name column.
        CIRun.IndexRequirements = DatabaseTableIndexing.ftClusteredIndexOrPartOfIndexOrientedTable

        Dim CIHCField As New ColumnSpecification(tbl, FutureDataType.ftString, "HCField")
        CIHCField.IndexRequirements = DatabaseTableIndexing.ftSimpleOrPartOfIndexOrientedTable

        tbl.UpdateDatabase()
    End Sub

    ''' <summary>
    ''' Seeds GUIHCFields from the HCField values already stored in GUIReservoirs. It does nothing
    ''' once GUIHCFields holds any row, so repeated calls insert nothing new.
    ''' </summary>
    Private Sub ConvertHCFieldsToTable()
        Dim sqlStr As String
        Dim rsGUIHCFields, RsGUIReservoirs As FutureRecordSet

        sqlStr = "SELECT HCField FROM GUIHCFields"
        rsGUIHCFields = Me.OpenReadOnlyRecordSet(sqlStr)

        ' Any existing row means the seeding has already been done or the table was filled
        ' elsewhere, so the method returns without reading GUIReservoirs.
        If Not rsGUIHCFields.EOF Then
            rsGUIHCFields.Close()
            rsGUIHCFields = Nothing
            Exit Sub
        End If

        rsGUIHCFields.Close()

        ' DISTINCT collapses repeated Run/HCField pairs, so each pair is inserted once even when
        ' many reservoirs share it.
        sqlStr = "SELECT DISTINCT Run, HCField FROM GUIReservoirs"
        RsGUIReservoirs = Me.OpenReadOnlyRecordSet(sqlStr)

        ' With no reservoirs there is nothing to copy. This check must also come before the
        ' AddField calls below, which read the current record.
        If RsGUIReservoirs.EOF Then
            RsGUIReservoirs.Close()
            RsGUIReservoirs = Nothing
            Exit Sub
        End If

        ' The insertion is set up once with the first record's values to declare both fields and
        ' their types. The loop then only swaps values through ChangeValue.
        Dim sqlInz As New SqlInsertion(Me)

        sqlInz.TableName = "GUIHCFields"
        With sqlInz
            .AddField("Run", RsGUIReservoirs.Fields("Run").Value, FutureDataType.ftString)
            .AddField("HCField", RsGUIReservoirs.Fields("HCField").Value, FutureDataType.ftString)
        End With

        Dim sHC As String

        While Not RsGUIReservoirs.EOF
            ' A database null HCField becomes an empty string here, so it is treated like a blank
            ' name.
            sHC = Utilities.RemoveDBNullsFromString(RsGUIReservoirs.Fields("HCField").Value, "")
            ' Blank names are skipped. For example, the rows (R1,"A"), (R1,null) and (R2,"A") give
            ' two inserts: (R1,"A") and (R2,"A").
            If Len(sHC) > 0 Then
                With sqlInz
                    .ChangeValue("Run", RsGUIReservoirs.Fields("Run").Value)
                    .ChangeValue("HCField", sHC)
                End With
                ' Each pair is written as soon as it is set, one insert per qualifying record.
                sqlInz.SubmitSingleRecordImmediately()
            End If
            RsGUIReservoirs.MoveNext()
        End While

        sqlInz = Nothing

        RsGUIReservoirs.Close()

        RsGUIReservoirs = Nothing

    End Sub

    ''' <summary>
    ''' Builds GUIReservoirs, one row per reservoir and run, covering production table settings,
    ''' decline and material balance inputs, fluid properties, values, gas composition and drawing
    ''' attributes.
    ''' </summary>
    Private Sub UpdateGUIReservoirsTable()
        Dim tbl As New DatabaseTableSpecification(Me, "GUIReservoirs", True)
        tbl.AddIdColumn()

        Dim CIRun As New ColumnSpecification(tbl, FutureDataType.ftString, "Run")
        ' Clustered on Run with a secondary index on Reservoir, matching the other per-run tables
        ' in this class.
        CIRun.IndexRequirements = DatabaseTableIndexing.ftClusteredIndexOrPartOfIndexOrientedTable

        Dim CIReservoir As New ColumnSpecification(tbl, FutureDataType.ftString, "Reservoir")
        CIReservoir.IndexRequirements = DatabaseTableIndexing.ftSimpleOrPartOfIndexOrientedTable

        Dim CIProductionModel As New ColumnSpecification(tbl, FutureDataType.ftString, "ProductionModel")

        Dim CITableRun As New ColumnSpecification(tbl, FutureDataType.ftString, "TableRun")
        ' TableRun gets a simple index of its own, with ftSimpleOnly instead of the "or part of
        ' index-oriented table" option used for Reservoir.
        CITableRun.IndexRequirements = DatabaseTableIndexing.ftSimpleOnly

        Dim CITableEntity As New ColumnSpecification(tbl, FutureDataType.ftString, "TableEntity")
        Dim CIDrawdown As New ColumnSpecification(tbl, FutureDataType.ftdouble, "Drawdown")
        Dim CITableIndexVariable As New ColumnSpecification(tbl, FutureDataType.ftString, "TableIndexVariable")
        Dim CITableStartOption As New ColumnSpecification(tbl, FutureDataType.ftString, "TableStartOption")
        Dim CITableStartValue As New ColumnSpecification(tbl, FutureDataType.ftdouble, "TableStartValue")
        Dim CITableJoinOption As New ColumnSpecification(tbl, FutureDataType.ftString, "TableJoinOption")
        Dim CIJoinTableCumulative As New ColumnSpecification(tbl, FutureDataType.ftdouble, "JoinTableCumulative")
        Dim CIJoinHistoricalCumulative As New ColumnSpecification(tbl, FutureDataType.ftdouble, "JoinHistoricalCumulative")
        Dim CIHonourTableShutInPeriods As New ColumnSpecification(tbl, FutureDataType.ftBoolean, "HonourTableShutInPeriods")
        Dim CITechReserves As New ColumnSpecification(tbl, FutureDataType.ftdouble, "TechReserves")

        Dim CIFractionOfReserves As New ColumnSpecification(tbl, FutureDataType.ftdouble, "FractionOfReserves")
        Dim CIInitialBSW As New ColumnSpecification(tbl, FutureDataType.ftdouble, "InitialBSW")
        Dim CIArea As New ColumnSpecification(tbl, FutureDataType.ftdouble, "Area")
        Dim CIa As New ColumnSpecification(tbl, FutureDataType.ftdouble, "a")
        Dim CIb As New ColumnSpecification(tbl, FutureDataType.ftdouble, "b")
        Dim CIc As New ColumnSpecification(tbl, FutureDataType.ftdouble, "c")
        Dim CIDeclineEquation As New ColumnSpecification(tbl, FutureDataType.ftString, "DeclineEquation")
        Dim CIMatBal As New ColumnSpecification(tbl, FutureDataType.ftString, "MatBal")
        Dim CICurrentOil As New ColumnSpecification(tbl, FutureDataType.ftdouble, "CurrentOil")
        Dim CICurrentGas As New ColumnSpecification(tbl, FutureDataType.ftdouble, "CurrentGas")
        Dim CICurrentWater As New ColumnSpecification(tbl, FutureDataType.ftdouble, "CurrentWater")

        Dim CIResTemperature As New ColumnSpecification(tbl, FutureDataType.ftdouble, "ResTemperature")
        Dim CIInitialResPressure As New ColumnSpecification(tbl, FutureDataType.ftdouble, "InitialResPressure")
        Dim CIInitialOilFVF As New ColumnSpecification(tbl, FutureDataType.ftdouble, "InitialOilFVF")
        Dim CIInitialSolGOR As New ColumnSpecification(tbl, FutureDataType.ftdouble, "InitialSolGOR")
        Dim CIInitialCGR As New ColumnSpecification(tbl, FutureDataType.ftdouble, "InitialCGR")
        Dim CIInitialBubblePtPressure As New ColumnSpecification(tbl, FutureDataType.ftdouble, "InitialBubblePtPressure")
        Dim CIOilCompressAboveBubblePt As New ColumnSpecification(tbl, FutureDataType.ftdouble, "OilCompressAboveBubblePt")
        Dim CIPoreCompressibility As New ColumnSpecification(tbl, FutureDataType.ftdouble, "PoreCompressibility")
        Dim CICurrentResPressure As New ColumnSpecification(tbl, FutureDataType.ftdouble, "CurrentResPressure")
        Dim CIEquilibriumFreeGLR As New ColumnSpecification(tbl, FutureDataType.ftdouble, "EquilibriumFreeGLR")

        Dim CIOilValue As New ColumnSpecification(tbl, FutureDataType.ftdouble, "OilValue")
        Dim CIWaterValue As New ColumnSpecification(tbl, FutureDataType.ftdouble, "WaterValue")
        Dim CIGasValue As New ColumnSpecification(tbl, FutureDataType.ftdouble, "GasValue")
        Dim CILiftGasValue As New ColumnSpecification(tbl, FutureDataType.ftdouble, "LiftGasValue")
        Dim CIWaterInjectionValue As New ColumnSpecification(tbl, FutureDataType.ftdouble, "WaterInjectionValue")
        Dim CIGasInjectionValue As New ColumnSpecification(tbl, FutureDataType.ftdouble, "GasInjectionValue")

        Dim CIReservesPressureDependency As New ColumnSpecification(tbl, FutureDataType.ftdouble, "ReservesPressureDependency")
        Dim CIPictureBoxTop As New ColumnSpecification(tbl, FutureDataType.ftdouble, "PictureBoxTop")
        Dim CIPictureBoxLeft As New ColumnSpecification(tbl, FutureDataType.ftdouble, "PictureBoxLeft")

        ' Gas composition and gravity are stored as separate double columns. The
        ' GasCompBasedOnCorrelation flag below sits alongside them in the same row.
        Dim CIC1 As New ColumnSpecification(tbl, FutureDataType.ftdouble, "Gas_C1")
        Dim CIC2 As New ColumnSpecification(tbl, FutureDataType.ftdouble, "Gas_C2")
        Dim CIC3 As New ColumnSpecification(tbl, FutureDataType.ftdouble, "Gas_C3")
        Dim CIC4 As New ColumnSpecification(tbl, FutureDataType.ftdouble, "Gas_C4")
        Dim CIC5 As New ColumnSpecification(tbl, FutureDataType.ftdouble, "Gas_C5")
        Dim CIC6 As New ColumnSpecification(tbl, FutureDataType.ftdouble, "Gas_C6")
        Dim CIC7 As New ColumnSpecification(tbl, FutureDataType.ftdouble, "Gas_C7")
        Dim CICO2 As New ColumnSpecification(tbl, FutureDataType.ftdouble, "Gas_CO2")
        Dim CIN2 As New ColumnSpecification(tbl, FutureDataType.ftdouble, "Gas_N2")
        Dim CIH2S As New ColumnSpecification(tbl, FutureDataType.ftdouble, "Gas_H2S")
        Dim CISpecificGravity As New ColumnSpecification(tbl, FutureDataType.ftdouble, "Gas_SpecificGravity")
        Dim CIOilDensity_API As New ColumnSpecification(tbl, FutureDataType.ftdouble, "OilDensity_API")
        Dim CIGasCompBasedOnCorrelation As New ColumnSpecification(tbl, FutureDataType.ftBoolean, "GasCompBasedOnCorrelation")

        Dim CIRemarks As New ColumnSpecification(tbl, FutureDataType.ftMemo, "Remarks")
        ' This is the column ConvertHCFieldsToTable reads, together with Run, when it seeds
        ' GUIHCFields.
        Dim CIHCField As New ColumnSpecification(tbl, FutureDataType.ftString, "HCField")

        Dim CIParentContainer As New ColumnSpecification(tbl, FutureDataType.ftString, "ParentContainer")

        Dim CIShapeID As New ColumnSpecification(tbl, FutureDataType.ftString, "ShapeID")
        Dim CIFillColor As New ColumnSpecification(tbl, FutureDataType.ftString, "FillColor")
        Dim CIPictogramSize As New ColumnSpecification(tbl, FutureDataType.ftdouble, "PictogramSize")

        ' The label font is stored as its parts (family, size in points, bold, italic, colour name
        ' and position) rather than as one serialized value.
        Dim CITextFontFamilyName As New ColumnSpecification(tbl, FutureDataType.ftString, "TextFontFamilyName")
        Dim CITextFontSizeInPoint As New ColumnSpecification(tbl, FutureDataType.ftdouble, "TextFontSizeInPoint")
        Dim CITextIsBold As New ColumnSpecification(tbl, FutureDataType.ftBoolean, "TextIsBold")
        Dim CITextIsItalic As New ColumnSpecification(tbl, FutureDataType.ftBoolean, "TextIsItalic")
        Dim CITextColorName As New ColumnSpecification(tbl, FutureDataType.ftString, "TextColorName")
        Dim CITextPosition As New ColumnSpecification(tbl, FutureDataType.ftString, "TextPosition")
        Dim CIRotationAngle As New ColumnSpecification(tbl, FutureDataType.ftdouble, "RotationAngle")

        ' Applies the full GUIReservoirs column list built above. Unlike Images and AutoImports,
        ' the specification is not kept afterwards.
        tbl.UpdateDatabase()
    End Sub

End Class
