' Stand-ins for the host program's window controls: the WinForms controls with the properties that
' the screens' designers set.
Imports Melralin.Solutions.globals

Namespace Melralin.Solutions.swWindowControls

    Public Class swButton
        Inherits Button
        Public Property ZControlId As Integer
    End Class

    Public Class swLabel
        Inherits Label
        Public Property ZControlId As Integer
    End Class

    Public Class swTextBox
        Inherits TextBox

        Public Enum RegularExpressionModes
            All
            None
            Custom
        End Enum

        Public Enum ValidationModes
            EventBased
            None
        End Enum

        Public Property Z_Val_FieldReference As Control
        Public Property Z_Val_MaskEdit As String
        Public Property Z_Val_RegExPattern As RegularExpressionModes
        Public Property Z_Val_Required As Boolean
        Public Property Z_Val_ShowErrorIcon As Boolean
        Public Property Z_Val_ValidationMode As ValidationModes
        Public Property Z_Val_ValidText As String
        Public Property ZColumnName As String
        Public Property ZControlId As Integer
        Public Property ZDataType As String
        Public Property ZIsKey As Boolean
        Public Property ZNotesMiscKey As Boolean
        Public Property ZScreenPartId As Integer
        Public Property ZTableName As String
    End Class

    Public Class swComboBox
        Inherits ComboBox

        Public Property ZColumnName As String
        Public Property ZComboBoxId As Integer
        Public Property ZControlId As Integer
        Public Property ZDataType As String
        Public Property ZIsKey As Boolean
        Public Property ZTableName As String

        ''' <summary>
        ''' -1 clears the selection, as on .NET; Mono moves a bound list back to its first item, and a
        ''' second -1 clears it.
        ''' </summary>
        Public Overrides Property SelectedIndex As Integer
            Get
                Return MyBase.SelectedIndex
            End Get
            Set(ByVal value As Integer)
                MyBase.SelectedIndex = value
                If value = -1 Then MyBase.SelectedIndex = -1
            End Set
        End Property

        ''' <summary>
        ''' Fills the list from the SQL stored in combo_boxes for ZComboBoxId: the first column is
        ''' the value, the second the text shown. Nothing is selected afterwards.
        ''' </summary>
        Public Sub LoadComboBox()
            Dim sql As String = ""
            Dim dr As SqlDataReader = swdbhelper.dbHelper.ExecuteReader(gDBConnection1, CommandType.Text, _
                "select sql_text from combo_boxes where combo_box_id = @id", New SqlParameter("@id", ZComboBoxId))
            If dr.Read Then sql = sNullToEmpty(dr("sql_text"))
            dr.Close()

            Dim list As New DataTable
            dr = swdbhelper.dbHelper.ExecuteReader(gDBConnection1, CommandType.Text, sql)
            list.Columns.Add("value", dr.GetFieldType(0))
            list.Columns.Add("text", GetType(String))
            While dr.Read
                list.Rows.Add(dr(0), sNullToEmpty(dr(1)))
            End While
            dr.Close()

            ValueMember = "value"
            DisplayMember = "text"
            DataSource = list
            SelectedIndex = -1
        End Sub
    End Class

    Public Class swDateTimePicker
        Inherits DateTimePicker

        Public bInitializing As Boolean
        Public bStayFalse As Boolean
        Public Property ZColumnName As String
        Public Property ZControlId As Integer
        Public Property ZIsKey As Boolean
        Public Property ZTableName As String
    End Class

End Namespace
