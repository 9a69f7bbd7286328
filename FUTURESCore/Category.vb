Imports System.ComponentModel
Imports System.Runtime.CompilerServices

''' <summary>
''' Represents a value allocated to wells as part of a categorisation.
''' </summary>
<Serializable>
Public Class Category
    Inherits EntityInModelWithForecastProfile

    Public Sub New()
        MyBase.New()
        m_UsesAutomaticSchema = True
    End Sub

    ''' <summary>
    ''' Constructs an instance of Category in a parent model.
    ''' </summary>
    ''' <remarks>Assumes the parent categorisation is the first existing in the model.</remarks>
    Public Sub New(Parent_Model As Model, Name As String)
        ' This always uses the model's first categorisation and throws if the model has none.
        Me.New(Parent_Model.Categorisations(0), Name)
    End Sub


    Private m_ParentCategorisation As Categorisation

    ''' <summary>
    ''' Entities to which this category has been assigned based on the Categorisation it belongs to.
    ''' </summary>
    Public EntitiesWithMyValue As New List(Of EntityInModelWithForecastProfile)

    ''' <summary>
    ''' Constructs an instance of Category in a parent categorisation.
    ''' </summary>
    ''' <param name="Parent_Categorisation">The Categorisation to be associated with the Category.</param>
    ''' <param name="Name">The name of the categorisation to be used as identifier. This name must be unique when added to the Categorisations collection of the Categorisation.</param>
    ''' <remarks>Adds the entity to the parent categorisation's category list.</remarks>
    Public Sub New(Parent_Categorisation As Categorisation, Name As String)
        MyBase.New(Parent_Categorisation.ParentModel, Name)
        m_UsesAutomaticSchema = True
        m_ParentCategorisation = Parent_Categorisation
        ParentCategorisation.Categories.Add(Me)
    End Sub

    Public Property ParentCategorisationName As String
        Get
            If m_ParentCategorisation IsNot Nothing Then
                Return m_ParentCategorisation.Name
            Else
                Return ""
            End If
        End Get
        Set(Name As String)
            ParentCategorisation = ParentModel.CategorisationFoundFromName(Name, True)
        End Set
    End Property

    Friend Overrides Function DatabaseTableName() As String
        Return "Categories"
    End Function

    Public Overrides ReadOnly Property HasScenarioProperties As Boolean
        Get
            Return False
        End Get
    End Property

    ''' <summary>
    ''' The Categorisation that this Category is assigned to.
    ''' </summary>
    Public Property ParentCategorisation As Categorisation
        Get
            Return m_ParentCategorisation
        End Get
        Set(value As Categorisation)

            ' A membership is held per categorisation, so members are cleared from the old
            ' categorisation before the category moves. The loop runs over a copy so clearing can
            ' change the list.
            If value IsNot m_ParentCategorisation Then

                For Each item In EntitiesWithMyValue.GetRange(0, EntitiesWithMyValue.Count)
                    item.SetCategoryToNothing(m_ParentCategorisation)
                Next

                If m_ParentCategorisation IsNot Nothing Then
                    m_ParentCategorisation.Categories.Remove(Me)
                End If
                m_ParentCategorisation = value
                m_ParentCategorisation.Categories.Add(Me)
            End If

        End Set
    End Property

    Friend Overrides ReadOnly Property CollectionOfParentModel As System.Collections.IList
        Get
            Return ParentModel.Categories
        End Get
    End Property

    ''' <summary>
    ''' Only Node categorisations count as not well-based. Every other AppliesToType, including
    ''' Nothing, returns True.
    ''' </summary>
    Public Overrides ReadOnly Property IsWellBased As Boolean
        Get
            If ParentCategorisation.AppliesToType Is GetType(Node) Then
                Return False
            Else
                Return True
            End If
        End Get
    End Property

    ''' <summary>
    ''' Merges the weighted nodes of every member into one set. A node shared by several members is
    ''' added once per member.
    ''' </summary>
    Protected Overrides Function GetWeightedNodes() As WeightedSet(Of Node)
        Dim theNodes As New WeightedSet(Of Node)
        For Each e In EntitiesWithMyValue
            For Each pair In e.WeightedNodes.InternalDictionary
                theNodes.Add(New ItemWeightPair(Of Node)(pair.Key, pair.Value))
            Next
        Next
        Return theNodes
    End Function

    ''' <summary>
    ''' Memberships are cleared over a copy before leaving the parent, and ParentCategorisation is
    ''' Nothing afterwards.
    ''' </summary>
    Protected Overrides Sub Delete_EntitySpecific()

        MyBase.Delete_EntitySpecific()

        For Each m In EntitiesWithMyValue.GetRange(0, EntitiesWithMyValue.Count)
            m.SetCategoryToNothing(ParentCategorisation)
        Next

        ParentCategorisation.Categories.Remove(Me)
        m_ParentCategorisation = Nothing

    End Sub

    ''' <summary>
    ''' Writes one membership row per member, with Run and Category fixed. A category with no
    ''' members writes no rows.
    ''' </summary>
    Friend Overrides Sub WritePropertiesToDatabase(Database As FUTUREDatabase, RunID As String)
        MyBase.WritePropertiesToDatabase(Database, RunID)
        Dim sqlIns = Database.SqlInsertionForMembershipOfCategory
        sqlIns.ChangeValue("Run", RunID)
        sqlIns.ChangeValue("Category", Name)
        For Each e In Me.EntitiesWithMyValue
            sqlIns.ChangeValue("Entity", e.Name)
            sqlIns.SubmitCurrentValuesToGroup()
        Next
        sqlIns = Nothing
    End Sub

    Friend Shared Function GetSqlInsertionForMembershipOfCategory(ForDatabase As FUTUREDatabase) As SqlInsertion
        Dim newSqlIns As SqlInsertion = New SqlInsertion(ForDatabase) With {
            .TableName = "CategoryMembership"
        }
        newSqlIns.AddField("Run", Nothing, FutureDataType.ftString)
        newSqlIns.AddField("Category", Nothing, FutureDataType.ftString)
        newSqlIns.AddField("Entity", Nothing, FutureDataType.ftString)
        Return newSqlIns
    End Function

    Friend Overrides Sub ReadPropertiesFromRecordSet(RS As FutureRecordSet, RunID As String, DatabaseToRead As FUTUREDatabase)

        MyBase.ReadPropertiesFromRecordSet(RS, RunID, DatabaseToRead)

        'If we are reading Categories for constant run we should reading category membership from the scenario dataset not the constant run categorymembership table
        Dim targetCategoryMembershipDT As DataTable
        Dim useScenarioDataTable As Boolean
        If Me.ParentModel.DataTableOfAllCategoryMembers IsNot Nothing And Me.ParentModel(False) IsNot Nothing AndAlso RunID = Me.ParentModel(False).ID Then
            useScenarioDataTable = True
        End If
        If useScenarioDataTable Then
            ' Single quotes are doubled so that a name such as "North's" still forms a valid
            ' filter literal. The same is done in the SQL below.
            Dim CollsForThisCategory As DataRow() = Me.ParentModel.DataTableOfAllCategoryMembers.Select("Category = '" & Replace(Me.Name, "'", "''") & "'")
            For Each coll As DataRow In CollsForThisCategory
                If CollsForThisCategory.Length > 0 Then
                    Dim nameOfEntity As String = coll.Field(Of String)("Entity")
                    CType(Me.ParentModel.EntityFoundFromNameAndType(nameOfEntity, Me.ParentCategorisation.AppliesToType, False), EntityInModelWithForecastProfile).SetCategory(Me)
                End If
            Next
        Else
            Dim sqlExp As String = "SELECT Entity FROM CategoryMembership WHERE " + " Run = '" & Replace(RunID, "'", "''") & "' AND Category = '" & Replace(Me.Name, "'", "''") & "'"
            targetCategoryMembershipDT = DatabaseToRead.OpenDataTable(sqlExp, Nothing)
            For Each r As DataRow In targetCategoryMembershipDT.Rows
                CType(Me.ParentModel.EntityFoundFromNameAndType(CStr(r("Entity")), Me.ParentCategorisation.AppliesToType, False), EntityInModelWithForecastProfile).SetCategory(Me)
            Next r
        End If

    End Sub

    ''' <summary>
    ''' The base is not called. The model is notified, then each member is notified with "Category"
    ''' because its displayed category depends on this one.
    ''' </summary>
    Public Overrides Sub NotifyPropertyChanged(<CallerMemberName> Optional propertyName As String = "")
        ParentModel.RaiseEntityChanged(New FUTURESEventArgs(Me, propertyName))
        For Each item In EntitiesWithMyValue
            item.NotifyPropertyChanged("Category")
        Next
    End Sub

End Class
