Imports System.ComponentModel
Imports SpreadsheetGear

''' <summary>
''' Represents a way to allocate attributes to a Well, such as play, drilling area or development, where each attribute value is represented by a category.
''' </summary>
''' <remarks>
''' A Categorisation is associated with wells such that each well is associated with a single category of the Categorisation.
''' <para xml:space="preserve">A categorisation is intended to be a mutually exclusive set of categories. This means that a well 
''' can have an association (or membership) with only one category of a categorisation.
''' </para>
''' </remarks>
<Serializable>
Public Class Categorisation
    Inherits EntityInModel

    ''' <summary>
    ''' This constructor leaves Categories as Nothing and AppliesToType unset. Only the two-argument
    ''' constructor initialises both.
    ''' </summary>
    Public Sub New()
        MyBase.New()
        m_UsesAutomaticSchema = True
    End Sub

    ''' <summary>
    ''' Only the type and the approval flag are copied. The categories themselves are not.
    ''' </summary>
    Public Overrides Sub CopySettingsTo(AnotherEntityInRun As Entity)
        MyBase.CopySettingsTo(AnotherEntityInRun)
        Dim anotherCategorisation = CType(AnotherEntityInRun, Categorisation)
        anotherCategorisation.AppliesToType = AppliesToType
        anotherCategorisation.IsInApprovalManager = IsInApprovalManager
    End Sub

    Private m_Categories As List(Of Category)

    Private m_AppliesToType As System.Type

    Private m_IsInApprovalManager As Boolean = True

    Private m_ColIndexInWellManager As Integer

    Private m_ColIndexInNodeManager As Integer

    ''' <summary>
    ''' Constructs an instance of Categorisation with no categories. 
    ''' </summary>
    ''' <param name="Parent_Model">The model to be associated with the categorisation.</param>
    ''' <param name="Name">The name of the categorisation to be used as identifier. This name must be unique when added to the Categorisations collection of the model.</param>
    Public Sub New(Parent_Model As Model, Name As String)
        MyBase.New(Parent_Model, Name)
        m_Categories = New List(Of Category)
        m_AppliesToType = GetType(Well)
        m_UsesAutomaticSchema = True
    End Sub

    Public Overrides ReadOnly Property HasScenarioProperties As Boolean
        Get
            Return False
        End Get
    End Property

    Public ReadOnly Property TextForTableEditColumn As String
        Get
            Return Name + " Category"
        End Get
    End Property

    Public ReadOnly Property Categories As List(Of Category)
        Get
            Return m_Categories
        End Get
    End Property

    ''' <summary>
    ''' A linear search that returns the first category whose name matches, or Nothing.
    ''' </summary>
    Public Function CategoryFoundFromName(NameOfCategory As String) As Category

        For Each cat In Categories
            If cat.Name = NameOfCategory Then Return cat
        Next

        Return Nothing

    End Function

    Public Property IsInApprovalManager As Boolean
        Get
            Return m_IsInApprovalManager
        End Get
        Set(value As Boolean)
            m_IsInApprovalManager = value
        End Set
    End Property

    Public ReadOnly Property ColIndexInWellManager As Integer
        Get
            Return m_ColIndexInWellManager
        End Get
    End Property

    Public ReadOnly Property ColIndexInNodeManager As Integer
        Get
            Return m_ColIndexInNodeManager
        End Get
    End Property

    Public Sub SetColIndexInWellManager(newIndex As Integer)
        m_ColIndexInWellManager = newIndex
    End Sub

    Public Sub SetColIndexInNodeManager(newIndex As Integer)
        m_ColIndexInNodeManager = newIndex
    End Sub

    Friend Overrides ReadOnly Property CollectionOfParentModel As System.Collections.IList
        Get
            Return ParentModel.Categorisations
        End Get
    End Property


    ''' <summary>
    ''' The type of entity in the model that this categorisation applies to.
    ''' </summary>
    Public Property AppliesToType As Type
        Get
            Return m_AppliesToType
        End Get
        Set(value As Type)

            ' Existing memberships belong to entities of the old type, so they are all cleared
            ' before the type changes. The loop runs over a copy so it is unaffected if clearing
            ' alters EntitiesWithMyValue.
            If value IsNot m_AppliesToType Then

                For Each cat In Categories
                    For Each item In cat.EntitiesWithMyValue.GetRange(0, cat.EntitiesWithMyValue.Count)
                        item.SetCategoryToNothing(Me)
                    Next
                Next

                m_AppliesToType = value
                NotifyPropertyChanged()

            End If

        End Set
    End Property

    ''' <summary>
    ''' String name of the type of entity in the model that this categorisation applies to.
    ''' </summary>
    Public Property AppliesToTypeOfName As String
        Get
            Return AppliesToType.ToString
        End Get
        Set(value As String)
            ' Maps the "FUTURE." namespace prefix before resolving, e.g. "FUTURE.Well" becomes
            ' "FUTURES.Core.Well". If Type.GetType cannot resolve the name, AppliesToType becomes
            ' Nothing.
            value = value.Replace("FUTURE.", "FUTURES.Core.")
            AppliesToType = Type.GetType(value)
        End Set
    End Property

    Protected Overrides Sub Delete_EntitySpecific()

        ' This uses a copy, because each Category delete removes itself from Categories.
        ' Afterwards Categories returns Nothing.
        For Each cat In Categories.GetRange(0, Categories.Count)
            cat.Delete(Nothing)
        Next

        m_Categories = Nothing

    End Sub

    Public Overrides ReadOnly Property SubEntities As System.Collections.Generic.List(Of EntityInModel)
        Get
            Dim theResult As New List(Of EntityInModel)
            theResult.AddRange(Categories)
            Return theResult
        End Get
    End Property

    Public Property IndexOf As Integer
        Get
            Return ParentModel.Categorisations.IndexOf(Me)
        End Get
        Set(value As Integer)
            ' Negative targets are clamped to 0. Targets past the end append.
            If value < 0 Then value = 0
            MoveInCollection(value)
        End Set
    End Property

    Private Sub MoveInCollection(MoveToIndex As Integer)
        Dim MyCollection As List(Of Categorisation) = ParentModel.Categorisations
        ' The target is an index in the list after removal. With three items, moving the first to
        ' 2 removes it and then appends it, leaving it last.
        If MoveToIndex <> MyCollection.IndexOf(Me) Then
            MyCollection.Remove(Me)
            If MoveToIndex < MyCollection.Count Then
                MyCollection.Insert(MoveToIndex, Me)
            Else
                MyCollection.Add(Me)
            End If
        End If
    End Sub


End Class
