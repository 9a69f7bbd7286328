''' <summary>
''' Exposes a curb's settings for editing by casting the two entities held by the base class.
''' InStochasticDurations is read from and written to the Curb model entity, while LossOfUptime and
''' UseRamping go to the CurbProperties scenario entity, with LossOfUptime presented as text.
''' </summary>
Public Class CurbPresentationModel
    Inherits ModificationPresentationModel

    Private ReadOnly Property MyCurb As Curb
        Get
            Return DirectCast(ModelEntity, Curb)
        End Get
    End Property

    Private ReadOnly Property MyCurbProperties As CurbProperties
        Get
            Return DirectCast(ScenarioEntity, CurbProperties)
        End Get
    End Property

    Public Property InStochasticDurations As Boolean
        Get
            Return MyCurb.InStochasticDurations
        End Get
        Set
            MyCurb.InStochasticDurations = Value
        End Set
    End Property

    Public Property LossOfUptime As String
        Get
            Return MyCurbProperties.LossOfUptime.ToString
        End Get
        Set
            ' Blank or whitespace text clears the loss to zero instead of leaving it unchanged;
            ' any parsed number still passes through the CurbProperties setter, which bounds it.
            If String.IsNullOrWhiteSpace(Value) Then
                MyCurbProperties.LossOfUptime = 0
                Exit Property
            End If

            ' Unparseable text leaves the value as it was. Parsing uses the current culture,
            ' matching the getter's ToString.
            Dim tvalue As Double
            If Double.TryParse(Value, tvalue) Then MyCurbProperties.LossOfUptime = tvalue
        End Set
    End Property

    Public Property UseRamping As Boolean
        Get
            Return MyCurbProperties.UseRamping
        End Get
        Set
            MyCurbProperties.UseRamping = Value
        End Set
    End Property
End Class
