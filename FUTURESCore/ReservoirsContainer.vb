''' <summary>
''' A container of reservoirs.
''' </summary>
''' <remarks>The entire model has one instance of this class and it contains all reservoirs
''' used in the model.</remarks>
Public Class ReservoirsContainer
    Inherits EntityInModel
    Implements IEntityWithMapGUI

    ''' <summary>
    ''' This constructor leaves m_MapModel as Nothing, so MapModel, ActiveReservoir,
    ''' ActiveInterTankFlow and Delete_EntitySpecific all need an instance built with the other
    ''' constructor.
    ''' </summary>
    Sub New()

    End Sub
    Sub New(ParentRun As Model)

        ' Every container gets the fixed name "Reservoirs". The map model is created afterwards
        ' because it takes this instance.
        MyBase.New(ParentRun, "Reservoirs")
        m_MapModel = New EntityMapGUIModel(Me)

    End Sub

    ''' <summary>
    ''' Returns Nothing because the model holds one container and it is not an item in a
    ''' parent-model list.
    ''' </summary>
    Friend Overrides ReadOnly Property CollectionOfParentModel As IList
        Get
            Return Nothing
        End Get
    End Property

    Public Overloads ReadOnly Property Name() As String Implements IEntityWithMapGUI.Name
        Get
            ' The cast reaches the base Name that this Overloads property hides. Writing Me.Name
            ' here would call this property again and never return.
            Return DirectCast(Me, EntityInModel).Name
        End Get
    End Property

#Region "IEntityWithMapGUI"
    Private m_MapModel As EntityMapGUIModel
    ''' <summary>
    ''' Model that provides map gui logic
    ''' </summary>
    Public ReadOnly Property MapModel As EntityMapGUIModel Implements IEntityWithMapGUI.MapModel
        Get
            Return m_MapModel
        End Get
    End Property

    ''' <summary>
    ''' Get the parent model. This property makes interface work.
    ''' </summary>
    Private ReadOnly Property ParentModel_IEntityWithMapGui As Model Implements IEntityWithMapGUI.ParentModel
        Get
            Return ParentModel
        End Get
    End Property

    ''' <summary>
    ''' Map type
    ''' </summary>
    Public ReadOnly Property DiagramMapType As DiagramMapTypes Implements IEntityWithMapGUI.DiagramMapType
        Get
            Return DiagramMapTypes.Reservoirs
        End Get
    End Property

    ''' <summary>
    ''' Currently selected reservoir in map GUI
    ''' </summary>
    Public ReadOnly Property ActiveReservoir As Reservoir
        Get
            ' Gives Nothing when nothing is selected or when the selected map entity is not a
            ' Reservoir, such as an InterTankFlow.
            Return TryCast(MapModel.ActiveEntityInModel, Reservoir)
        End Get
    End Property

    ''' <summary>
    ''' Currently selected InterTankFlow in map GUI
    ''' </summary>
    Public ReadOnly Property ActiveInterTankFlow As InterTankFlow
        Get
            Return TryCast(MapModel.ActiveEntityInModel, InterTankFlow)
        End Get
    End Property

#End Region

    'Delete
    Protected Overrides Sub Delete_EntitySpecific()
        ' 至EntityinModel容器不能被删除，直到模型被删除。
        MapModel.Delete()
        ' This runs after MapModel.Delete. From here on, MapModel returns Nothing and the Active*
        ' properties fail.
        m_MapModel = Nothing
    End Sub

#Region "Persistance Implementation"

    ''' <summary>
    ''' 通过设置内部变量重建此实体和它拥有的电图实体
    ''' 从表单或数据库加载指数
    ''' </summary>
    ''' <param name="RS">重置当前的SQL格式的数据库记录</param>
    ''' <param name="RunID">整数指数</param>
    ''' <param name="DatabaseToRead">FUTUREDatabase实例</param>
    ''' <remarks></remarks>
    Friend Overrides Sub ReadPropertiesFromRecordSet(RS As FutureRecordSet, RunID As String, DatabaseToRead As FUTUREDatabase)
        ' The name is read from the column named by DatabaseFieldHoldingName, which is
        ' "ReservoirsContainer". A null value becomes "".
        DirectCast(Me, EntityInModel).Name = Utilities.RemoveDBNullsFromString(RS.Fields(DatabaseFieldHoldingName).Value, "")
        Me.Id = Utilities.RemoveDBNullsFromIdString(RS.Fields("Id").Value)

        ' Map diagram settings come from the same record as the container's own fields.
        Me.ReadMapDiagramPropertiesFromRecordSet(RS)

        ' RS.Fields ("Remarks").Value 是 System.DBNull 除非它有一个以上有效字符串
        Remarks = New System.Text.StringBuilder(Utilities.RemoveDBNullsFromString(RS.Fields("Remarks").Value, ""))
    End Sub

    ''' <summary>
    ''' 增加表达式来插入实体的属性
    ''' </summary>
    ''' <param name="SharedSqlInsertion">使用SharedSqlInsertion.ChangevAlue将特定信息添加为示例。</param>
    ''' <remarks></remarks>
    Protected Overrides Sub WritePropertiesToSqlInsertion(SharedSqlInsertion As SqlInsertion)
        ' These names must match the columns declared in GetSqlInsertion, because ChangeValue
        ' fills those columns by name.
        SharedSqlInsertion.ChangeValue(DatabaseFieldHoldingName, DirectCast(Me, EntityInModel).Name)
        SharedSqlInsertion.ChangeValue("Id", Id)
        SharedSqlInsertion.ChangeValue("Remarks", Remarks.ToString)
        MapModel.WriteMapPropertiesToSqlInsertion(SharedSqlInsertion)
    End Sub

    ''' <summary>
    ''' 保存这个实体实例到数据库中
    ''' </summary>
    ''' <param name="Database">将要保存的数据库</param>
    ''' <param name="RunID">数据库中整数指数</param>
    ''' <remarks></remarks>
    Friend Overrides Sub WritePropertiesToDatabase(Database As FUTUREDatabase, RunID As String)
        ' The base writes the container row first. The map labels and containers are then written
        ' under the same RunID.
        MyBase.WritePropertiesToDatabase(Database, RunID)

        MapModel.WriteLabelsAndContainersToDatabase(Database, RunID)
    End Sub

    ''' <summary>
    ''' 这个sql插入对象包含实体所有数据库中属性的表示
    ''' 它拥有的实体不会保存
    ''' </summary>
    ''' <param name="Database"></param>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Friend Overrides Function GetSqlInsertion(Database As FUTUREDatabase) As SqlInsertion
        ' Columns are declared here with empty values. WritePropertiesToSqlInsertion fills them
        ' later.
        Dim INSERTstr As New SqlInsertion(Database)

        With INSERTstr
            .TableName = DatabaseTableName()
            .AddField("Run", Nothing, FutureDataType.ftString)
            .AddField(DatabaseFieldHoldingName(), Nothing, FutureDataType.ftString)
            .AddField("Id", Nothing, FutureDataType.ftString)
            .AddField("Remarks", Nothing, FutureDataType.ftMemo)
        End With

        ' Adds the map diagram columns, which WriteMapPropertiesToSqlInsertion then fills.
        EntityMapGUIModel.GetMapPropertiesForSQLInsertion(INSERTstr)
        Return INSERTstr
    End Function

    ''' <summary>
    ''' 列名，通常为“名称”，所以作为INSERTstr的一部分
    ''' 属于表所有者，可以通过此函数的覆盖链接到派生类。
    ''' </summary>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Friend Overrides Function DatabaseFieldHoldingName() As String
        ' The name column is "ReservoirsContainer" rather than the usual "Name".
        Return "ReservoirsContainer"
    End Function

    ''' <summary>
    ''' 返回存储此实体的表名 - 每个实体的派生类
    ''' </summary>
    Friend Overrides Function DatabaseTableName() As String
        Return "GUIReservoirsContainers"
    End Function
#End Region

End Class
