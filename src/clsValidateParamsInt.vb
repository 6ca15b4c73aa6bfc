''' <summary>
''' Same settings as clsValidateParams, but every setting is an Integer, for parameters that only
''' take whole numbers. The class holds a default value, the StepButton and StepRPG step sizes and
''' the LimitMin and LimitMax bounds, with no checks between them. A new instance has all five at 0
''' until they are set. Integer assignment from callers follows the normal VB conversion and
''' overflow rules for Integer.
''' </summary>
<Serializable(), ComClass("E23493E6-44FA-4DD4-A6CD-5823817EB14B", "E887EB5A-716F-4123-968F-A0680D47B785")> Public Class clsValidateParamsInt
    Private m_StepButton As Integer
    Private m_StepRPG As Integer
    Private m_LimitMin As Integer
    Private m_LimitMax As Integer
    Private m_DefaultValue As Integer
    'Default constructor -- required for serializing the object?
    Public Sub New()
        MyBase.New()
    End Sub

    Public Property DefaultValue() As Integer
        Get
            Return m_DefaultValue
        End Get
        Set(ByVal Value As Integer)
            Me.m_DefaultValue = Value
        End Set
    End Property


    Public Property [StepButton]() As Integer
        Get
            Return m_StepButton
        End Get
        Set(ByVal Value As Integer)
            Me.m_StepButton = Value
        End Set
    End Property

    Public Property [StepRPG]() As Integer
        Get
            Return m_StepRPG
        End Get
        Set(ByVal Value As Integer)
            Me.m_StepRPG = Value
        End Set
    End Property

    Public Property [LimitMin]() As Integer
        Get
            Return m_LimitMin
        End Get
        Set(ByVal Value As Integer)
            Me.m_LimitMin = Value
        End Set
    End Property

    Public Property [LimitMax]() As Integer
        Get
            Return m_LimitMax
        End Get
        Set(ByVal Value As Integer)
            Me.m_LimitMax = Value
        End Set
    End Property
End Class
