''' <summary>
''' Defines numeric codes for user-input error categories and four exception types derived from
''' ApplicationException. Each exception keeps the caller's text in a private field and overrides
''' Message to return it, so callers see that text rather than the base class message. The two UI
''' exceptions also carry an integer Number, and the object-missing one prefixes its message with
''' the source object's text. The input codes step by 100 from 3000.
''' </summary>
Class errHandler

#Region " User Interface Errors "
    Public Const INPUT_UNKNOWN As Integer = 3000
    Public Const INPUT_KEYBOARD As Integer = 3100
    Public Const INPUT_MOUSE As Integer = 3200
    Public Const INPUT_FRONTPANEL As Integer = 3300

#End Region

End Class

Public Class ODAUI_ObjectDoesNotExist
    Inherits ApplicationException
    Private m_Message As String
    Private m_Number As Integer
    Public Sub New(ByVal ErrorNumber As Integer, ByVal ErrorMessage As String, ByVal ErrorSource As Object)
        m_Number = ErrorNumber
        ' ErrorSource must not be Nothing, since ToString is called on it. With source text "X"
        ' and message "M", the result is X, two CRLFs, then M.
        m_Message = ErrorSource.ToString + vbCrLf + vbCrLf + ErrorMessage
    End Sub
    Public Overrides ReadOnly Property Message() As String
        Get
            Return m_Message
        End Get
    End Property
    Public ReadOnly Property Number() As Integer
        Get
            Return m_Number
        End Get
    End Property
End Class

Public Class ODAUI_Exception
    Inherits ApplicationException
    Private m_Message As String
    Private m_Number As Integer
    Public Sub New(ByVal ErrorNumber As Integer, ByVal ErrorMessage As String)
        m_Number = ErrorNumber
        m_Message = ErrorMessage
    End Sub
    Public Overrides ReadOnly Property Message() As String
        Get
            Return m_Message
        End Get
    End Property
    Public ReadOnly Property Number() As Integer
        Get
            Return m_Number
        End Get
    End Property
End Class

Public Class ODA_FileIOException
    Inherits ApplicationException
    Private m_Message As String
    Public Sub New(ByVal ErrorMessage As String)
        m_Message = ErrorMessage
    End Sub
    Public Overrides ReadOnly Property Message() As String
        Get
            Return m_Message
        End Get
    End Property
End Class

Public Class ODA_InvalidSettingException
    Inherits ApplicationException
    Private m_Message As String
    Public Sub New(ByVal ErrorMessage As String)
        m_Message = ErrorMessage
    End Sub
    Public Overrides ReadOnly Property Message() As String
        Get
            Return m_Message
        End Get
    End Property
End Class
