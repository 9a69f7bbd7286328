' Declares the contracts that model entities implement to appear in map and diagram views, to sit
' in an ID-based hierarchy, to supply production history and start-of-forecast totals, to run
' forecast work and to build probability distributions. It also declares enums for project engine
' jobs and lift-gas supply. The System.ComponentModel import supplies the Description attribute
' used on those enum members.
Imports System.ComponentModel

''' <summary>
''' The GUI reads the name, tooltip and details text for display, and pushes a user's edits back
''' through the two update methods.
''' </summary>
Public Interface IEntityWithGUI

	ReadOnly Property Name() As String

	ReadOnly Property ParentContainer() As MapContainerLabel

	ReadOnly Property parentEntity() As IEntityWithMapGUI

	ReadOnly Property ToolTipForGUI() As String

	ReadOnly Property DetailsTextForGUI() As String

	Property RotationAngle() As Single

	''' <summary>
	''' The angle arrives in degrees with the new bounds, so a move and a rotation are applied in
	''' one call.
	''' </summary>
	Sub updateBoundsFromGUI(ByVal newBounds As System.Drawing.RectangleF, ByVal newAngleDegree As Single)

       Sub updateContainerFromGUI(ByVal newContainer As MapContainerLabel)

   End Interface

   Public Interface IEntityWithMapGUI
       ReadOnly Property Name() As String
       ReadOnly Property MapModel() As EntityMapGUIModel
       ReadOnly Property ParentModel() As Model
       ReadOnly Property DiagramMapType() As DiagramMapTypes
   End Interface

   Public Interface IEntityWithPrimaryDiagram
       ReadOnly Property Name() As String
       ReadOnly Property PictogramProps() As PictogramModel
   End Interface

   ''' <summary>
   ''' ID and ParentID are both Double, so a parent is found by matching one item's ParentID to
   ''' another item's ID.
   ''' </summary>
   Public Interface IHierarchyItemRules
	Property ID() As Double
	Property Name() As String
       Property ParentID() As Double
   End Interface

   'Interfaces for PipelineEngine
   Public Interface IPrimaryEntityPictogramPM
       Property ShapeID() As String
       Property FillColor() As String
       Property PictogramSize() As String
       Property TextColor() As String
       Property TextFont() As String
       Property TextPosition() As String
       Property ParentLineColour() As String
       Property ParentLineWidth() As String
       Property StepParentLineColour() As String
       Property StepParentLineWidth() As String
       Property DiagramLeft() As String
       Property DiagramTop() As String
   End Interface

   Public Interface IProductionProfileSource
       Function GetProductionProfile(ByVal entityName As String) As DatabaseProductionProfile

       ReadOnly Property CaseName() As String
   End Interface

   ''' <summary>
   ''' Represents the model to be used as source of historical production and starting production for predictive forecasts
   ''' </summary>
   ''' <remarks></remarks>
   Public Interface IProductionSource

       ReadOnly Property ProductionModel() As ProductionModel

       ReadOnly Property CurrentSolutionGOR() As Double
       Function CumOilAtPredStart() As Double
       Function CumWaterAtPredStart() As Double
       Function CumLiquidAtPredStart() As Double
       Function CumTotalGasAtPredStart() As Double
       Function CumProdGasAtPredStart() As Double
       Function CumLiftGasAtPredStart() As Double
       Function CumWaterInjAtPredStart() As Double
       Function CumGasInjAtPredStart() As Double
       Function CumOpDaysAtPredStart() As Double
   End Interface

   'Interfaces for ProjectEngine
   Public Interface IForecastCalculation
       Sub ExecuteCalculationQueueAction()
   End Interface

   ''' <summary>
   ''' Each SetUp function returns a Boolean and is paired with the distribution property of the
   ''' same kind: reserves, rates or durations.
   ''' </summary>
   Public Interface IEntityWithProbabilityDistribution
       Function SetUpReservesDistribution() As Boolean
       Function SetUpRatesDistribution() As Boolean
       Function SetUpDurationsDistribution() As Boolean
       ReadOnly Property ReservesDistribution As RandomVariable
       ReadOnly Property RatesDistribution As RandomVariable
       ReadOnly Property DurationsDistribution As RandomVariable
   End Interface

   'Interface for DBI File
   Public Interface IDBItemFromFile
       ''' <summary>
       ''' Declares two steps for items imported from a file: read from a source path, and write the
       ''' properties to the database.
       ''' </summary>
       Sub WritePropertiesToDatabase()
       Sub ReadFromFile(ByVal sourceFilePath As String)
   End Interface

#Region "Enums for Project Engine parameters"
   ''' <summary>
   ''' Each Description attribute gives the display text for its task.
   ''' </summary>
   Public Enum JobTask
       <[Description]("Delete from database")> DeleteFromDatabase
       <[Description]("Calculate forecast")> Calculate
       <[Description]("Update forecast settings")> UpdateForecastSettings
       <[Description]("Run auto-Import")> RunAutoImport
       <[Description]("Write to GALMELIA")> WriteToGALMELIA
   End Enum

   Public Enum GALMELIAUncertaintyLevel
       Low
       Medium
       High
   End Enum

   Public Enum LiftGasSupplyMethod
       <[Description]("Lift-gas compressor")> LiftGasCompressor
       <[Description]("High-pressure wells")> HighPressureWells
   End Enum

#End Region
