' Sets up the column list for one capacity forecast row. The constructor passes the target
' database to SqlInsertion and then registers 45 fields in a fixed order. Each field gets only a
' name and a data type. Callers then set values through ChangeValue and queue each record with
' SubmitCurrentValuesToGroup, which formats the values by type. No field is a BLOB, so
' MaxGroupRecordCount stays at 1000 records per submitted group.
Imports Devart.Data.Oracle

' SQLInsertStringForGALMELIA is used when writing to the GALMELIADatabase.

Public Class SQLInsertStringForGALMELIA
    Inherits SqlInsertion

    ''' <summary>
    ''' The GalmeliaDatabase is handed to the base as the GenericWriteableDatabase that later
    ''' creates the commands and parameters and receives the groups.
    ''' </summary>
    Public Sub New(DatabaseToWriteTo As GalmeliaDatabase)

        MyBase.New(DatabaseToWriteTo)
        ' The TableName setter calls SubmitGroup only when a non-blank name was already held, so
        ' this assignment queues nothing. OutputWithParameters places whatever TableName holds
        ' after INSERT INTO, so the table name has to be assigned before any command is built.
        Me.TableName = ""

        ' Set the Field Names and types

        ' FORECAST_CAPACITY_DATA table
        '     Note that only the fields listed here are effectively implemented, but
        '     earlier fields are defined and left in the code, for possible later use.
        '     Those not defined are left out completely in order to make parallel INSERT 
        '     strings slightly smaller.
        Me.AddField("MODULE_ID", Nothing, FutureDataType.ftInteger)
        ' The order of the AddField calls fixes each field's index: MODULE_ID is 0, VERSIONID 1
        ' and FORECAST_DATE 2. So ChangeValue(2, ...) sets the date, and that field's parameter
        ' name is built as FORECAST_DATE_2 before the database formats it.
        Me.AddField("VERSIONID", Nothing, FutureDataType.ftInteger)
        Me.AddField("FORECAST_DATE", Nothing, FutureDataType.ftDate)
        ' The POT, DEL, AVL and OFF blocks each hold the same nine doubles in the same order.
        ' Adding or removing a field anywhere shifts the index of every later field, which breaks
        ' any ChangeValue call made by position.
        Me.AddField("GAS_POT", Nothing, FutureDataType.ftdouble)
        Me.AddField("OIL_POT", Nothing, FutureDataType.ftdouble)
        Me.AddField("WAT_POT", Nothing, FutureDataType.ftdouble)
        Me.AddField("GOR_POT", Nothing, FutureDataType.ftdouble)
        Me.AddField("BSW_POT", Nothing, FutureDataType.ftdouble)
        Me.AddField("GAS_POT_SALES", Nothing, FutureDataType.ftdouble)
        Me.AddField("GAS_POT_FLARE", Nothing, FutureDataType.ftdouble)
        Me.AddField("GAS_POT_OWNUSE", Nothing, FutureDataType.ftdouble)
        Me.AddField("GAS_POT_DOM", Nothing, FutureDataType.ftdouble)
        Me.AddField("GAS_DEL", Nothing, FutureDataType.ftdouble)
        Me.AddField("OIL_DEL", Nothing, FutureDataType.ftdouble)
        Me.AddField("WAT_DEL", Nothing, FutureDataType.ftdouble)
        Me.AddField("GOR_DEL", Nothing, FutureDataType.ftdouble)
        Me.AddField("BSW_DEL", Nothing, FutureDataType.ftdouble)
        Me.AddField("GAS_DEL_SALES", Nothing, FutureDataType.ftdouble)
        Me.AddField("GAS_DEL_FLARE", Nothing, FutureDataType.ftdouble)
        Me.AddField("GAS_DEL_OWNUSE", Nothing, FutureDataType.ftdouble)
        Me.AddField("GAS_DEL_DOM", Nothing, FutureDataType.ftdouble)
        Me.AddField("GAS_AVL", Nothing, FutureDataType.ftdouble)
        Me.AddField("OIL_AVL", Nothing, FutureDataType.ftdouble)
        Me.AddField("WAT_AVL", Nothing, FutureDataType.ftdouble)
        Me.AddField("GOR_AVL", Nothing, FutureDataType.ftdouble)
        Me.AddField("BSW_AVL", Nothing, FutureDataType.ftdouble)
        Me.AddField("GAS_AVL_SALES", Nothing, FutureDataType.ftdouble)
        Me.AddField("GAS_AVL_FLARE", Nothing, FutureDataType.ftdouble)
        Me.AddField("GAS_AVL_OWNUSE", Nothing, FutureDataType.ftdouble)
        Me.AddField("GAS_AVL_DOM", Nothing, FutureDataType.ftdouble)
        ' The cumulative columns come in threes (GAS, OIL, WAT), after the AVL block and again
        ' after the OFF block.
        Me.AddField("GAS_CUM_AVL", Nothing, FutureDataType.ftdouble)
        Me.AddField("OIL_CUM_AVL", Nothing, FutureDataType.ftdouble)
        Me.AddField("WAT_CUM_AVL", Nothing, FutureDataType.ftdouble)
        Me.AddField("GAS_OFF", Nothing, FutureDataType.ftdouble)
        Me.AddField("OIL_OFF", Nothing, FutureDataType.ftdouble)
        Me.AddField("WAT_OFF", Nothing, FutureDataType.ftdouble)
        Me.AddField("GOR_OFF", Nothing, FutureDataType.ftdouble)
        Me.AddField("BSW_OFF", Nothing, FutureDataType.ftdouble)
        Me.AddField("GAS_OFF_SALES", Nothing, FutureDataType.ftdouble)
        Me.AddField("GAS_OFF_FLARE", Nothing, FutureDataType.ftdouble)
        Me.AddField("GAS_OFF_OWNUSE", Nothing, FutureDataType.ftdouble)
        Me.AddField("GAS_OFF_DOM", Nothing, FutureDataType.ftdouble)
        Me.AddField("GAS_CUM_OFF", Nothing, FutureDataType.ftdouble)
        Me.AddField("OIL_CUM_OFF", Nothing, FutureDataType.ftdouble)
        Me.AddField("WAT_CUM_OFF", Nothing, FutureDataType.ftdouble)

    End Sub
End Class
