''' <summary>
''' Stores five Double settings for a numeric parameter: a default value, two step sizes and lower
''' and upper limits. Each one is a plain get/set pair. No member compares them, so nothing enforces
''' LimitMin ≤ DefaultValue ≤ LimitMax or positive steps. That check belongs to whatever code reads
''' these values. The parameterless constructor lets serialization and COM clients create an empty
''' instance whose five fields all start at 0.
''' </summary>
<Serializable(), ComClass("DF59D9B9-1726-4734-9E5A-21D1A2443165", "DC4A7B35-3302-44A7-AEDD-0929F045AC89")> Public Class clsValidateParams
    Private m_StepButton As Double
    Private m_StepRPG As Double
    Private m_LimitMin As Double
    Private m_LimitMax As Double
    Private m_DefaultValue As Double

    'Default constructor -- required for serializing the object?
    Public Sub New()
        MyBase.New()
    End Sub

    Public Property DefaultValue() As Double
        Get
            Return m_DefaultValue
        End Get
        Set(ByVal Value As Double)
            Me.m_DefaultValue = Value
        End Set
    End Property


    Public Property [StepButton]() As Double
        Get
            Return m_StepButton
        End Get
        Set(ByVal Value As Double)
            Me.m_StepButton = Value
        End Set
    End Property

    Public Property [StepRPG]() As Double
        Get
            Return m_StepRPG
        End Get
        Set(ByVal Value As Double)
            Me.m_StepRPG = Value
        End Set
    End Property

    Public Property [LimitMin]() As Double
        Get
            Return m_LimitMin
        End Get
        Set(ByVal Value As Double)
            Me.m_LimitMin = Value
        End Set
    End Property

    Public Property [LimitMax]() As Double
        Get
            Return m_LimitMax
        End Get
        Set(ByVal Value As Double)
            Me.m_LimitMax = Value
        End Set
    End Property
End Class
