' Stand-in for the third-party input boxes C1TextBox and C1DateEdit (namespace C1.Win.C1Input),
' written for this project from what its callers in 002 and 003 use: text boxes that hold a typed
' Value, parsed and shown in the current culture.

Namespace C1.Win.C1Input

    ''' <summary>Kind of format; the designers set it only as a number, which this stand-in keeps.</summary>
    Public Enum FormatTypeEnum
        DefaultFormat = 0
    End Enum

    <Flags()> Public Enum FormatInfoInheritFlags
        None = 0
    End Enum

    Public Class FormatInfo
        Private _type As FormatTypeEnum
        Private _inherit As FormatInfoInheritFlags
        Public Property FormatType() As FormatTypeEnum
            Get
                Return _type
            End Get
            Set(ByVal value As FormatTypeEnum)
                _type = value
            End Set
        End Property
        Public Property Inherit() As FormatInfoInheritFlags
            Get
                Return _inherit
            End Get
            Set(ByVal value As FormatInfoInheritFlags)
                _inherit = value
            End Set
        End Property
    End Class

    Public Class ErrorInfo
        Private _show As Boolean = True
        ''' <summary>Kept for the designers; this stand-in never shows a message box.</summary>
        Public Property ShowErrorMessage() As Boolean
            Get
                Return _show
            End Get
            Set(ByVal value As Boolean)
                _show = value
            End Set
        End Property
    End Class

    ''' <summary>
    ''' A TextBox with a Value of type DataType (String unless set). Setting Value shows it as text;
    ''' typing sets Value by parsing the text in the current culture. An empty box has the value ""
    ''' for String, else DBNull.Value. Text that does not parse is the Value as it stands (a String).
    ''' </summary>
    Public Class C1TextBox
        Inherits TextBox
        Implements ISupportInitialize

        Private _dataType As Type = GetType(String)
        Private _value As Object = ""
        Private _emptyAsNull As Boolean
        Private _settingText As Boolean
        Private ReadOnly _errorInfo As New ErrorInfo()
        Private ReadOnly _displayFormat As New FormatInfo()
        Private ReadOnly _editFormat As New FormatInfo()

        Public Sub New()
        End Sub

        Friend Sub New(ByVal dataType As Type)
            _dataType = dataType
            _value = DBNull.Value
        End Sub

        Public Property DataType() As Type
            Get
                Return _dataType
            End Get
            Set(ByVal value As Type)
                If value Is Nothing Then value = GetType(String)
                _dataType = value
                SetValueFromText()
            End Set
        End Property

        ''' <summary>With this set, an empty box has the value DBNull.Value also for String.</summary>
        Public Property EmptyAsNull() As Boolean
            Get
                Return _emptyAsNull
            End Get
            Set(ByVal value As Boolean)
                _emptyAsNull = value
                SetValueFromText()
            End Set
        End Property

        Public ReadOnly Property ErrorInfo() As ErrorInfo
            Get
                Return _errorInfo
            End Get
        End Property
        Public ReadOnly Property DisplayFormat() As FormatInfo
            Get
                Return _displayFormat
            End Get
        End Property
        Public ReadOnly Property EditFormat() As FormatInfo
            Get
                Return _editFormat
            End Get
        End Property

        <Browsable(False), DesignerSerializationVisibility(DesignerSerializationVisibility.Hidden)> _
        Public Property Value() As Object
            Get
                Return _value
            End Get
            Set(ByVal value As Object)
                Dim v As Object = Parse(value)
                Dim shown As String = ShowText(v)
                _settingText = True
                Try
                    Text = shown
                Finally
                    _settingText = False
                End Try
                StoreValue(v)
            End Set
        End Property

        Protected Overrides Sub OnTextChanged(ByVal e As EventArgs)
            If Not _settingText Then SetValueFromText()
            MyBase.OnTextChanged(e)
        End Sub

        Private Sub SetValueFromText()
            StoreValue(Parse(Text))
        End Sub

        Private Sub StoreValue(ByVal v As Object)
            If Object.Equals(v, _value) Then Return
            _value = v
            OnValueChanged(EventArgs.Empty)
        End Sub

        Protected Overridable Sub OnValueChanged(ByVal e As EventArgs)
        End Sub

        ''' <summary>The value of v in DataType: Nothing, DBNull and "" are empty; strings are parsed
        ''' in the current culture; what cannot be converted stays as it is.</summary>
        Private Function Parse(ByVal v As Object) As Object
            If v Is Nothing OrElse TypeOf v Is DBNull OrElse (TypeOf v Is String AndAlso CStr(v) = "") Then
                If _emptyAsNull OrElse _dataType IsNot GetType(String) Then Return DBNull.Value
                Return ""
            End If
            If v.GetType() Is _dataType Then Return v
            Try
                Return Microsoft.VisualBasic.CompilerServices.Conversions.ChangeType(v, _dataType)
            Catch ex As Exception
                Return v
            End Try
        End Function

        ''' <summary>The text for a value: dates without a zero time, numbers as VB writes them in the
        ''' current culture.</summary>
        Private Shared Function ShowText(ByVal v As Object) As String
            If v Is Nothing OrElse TypeOf v Is DBNull Then Return ""
            Return CStr(v)
        End Function

        Public Sub BeginInit() Implements ISupportInitialize.BeginInit
        End Sub
        Public Sub EndInit() Implements ISupportInitialize.EndInit
        End Sub
    End Class

    ''' <summary>A C1TextBox for dates: Value is a Date (DBNull.Value when empty), shown as dd.MM.yyyy
    ''' in the current culture.</summary>
    Public Class C1DateEdit
        Inherits C1TextBox

        Public Event ValueChanged As EventHandler

        Public Sub New()
            MyBase.New(GetType(Date))
        End Sub

        Protected Overrides Sub OnValueChanged(ByVal e As EventArgs)
            RaiseEvent ValueChanged(Me, e)
        End Sub
    End Class

End Namespace
