''' <summary>
''' Raised when a setting is given a value outside its limits. DataType tells which setting
''' failed.
''' </summary>
<Serializable()> Public Class ODAValidationException
    Inherits ApplicationException

    Private m_DataType As ODACommon.eValidateDataType

    Public ReadOnly Property DataType() As ODACommon.eValidateDataType
        Get
            Return m_DataType
        End Get
    End Property

    Public Sub New(ByVal Message As String, ByVal DataType As ODACommon.eValidateDataType)
        MyBase.New(Message)
        m_DataType = DataType
    End Sub
End Class
