Imports System.ComponentModel
Imports System.Globalization

Namespace TALMEBEX.Infrastructure.Control

    ''' <summary>
    ''' Grid of the clinic screens: tracks the row in edit, keeps the user on a row that is not
    ''' valid, and follows the user's rights with its Add Row and Remove Row buttons.
    ''' </summary>
    Public Class WICDataGridView
        Inherits DataGridView

        ''' <summary>
        ''' Both buttons are optional; SetSecurity and SourceListChanged skip a button that is
        ''' Nothing.
        ''' </summary>
        Public Property AddRowButton As Button
        Public Property RemoveRowButton As Button
        ''' <summary>
        ''' Set by the screen. While False, OnRowValidating cancels leaving the row and
        ''' OnRowValidated keeps RowEditing, so the user stays on the row being edited.
        ''' </summary>
        Public Property RowValid As Boolean = True
        ''' <summary>
        ''' -1 means no row is in edit. OnCellBeginEdit sets it, and OnRowValidated resets it once
        ''' the row is valid.
        ''' </summary>
        Public Property RowEditing As Integer = -1
        ''' <summary>
        ''' Kept so the handlers can be detached from the old source when DataSource changes.
        ''' Otherwise, a replaced source would still move this grid.
        ''' </summary>
        Private _source As BindingSource
        ''' <summary>
        ''' Remembered from SetSecurity so SourceListChanged can recompute Remove Row on every list
        ''' change.
        ''' </summary>
        Private _canDelete As Boolean

        ''' <summary>The current row follows the position of the bound source, a row added at the
        ''' end becomes the current one, and Remove Row follows the rows.</summary>
        Protected Overrides Sub OnDataSourceChanged(ByVal e As EventArgs)
            ' The old source is unhooked first. A DataSource that is not a BindingSource leaves
            ' _source Nothing and nothing hooked.
            If _source IsNot Nothing Then
                RemoveHandler _source.PositionChanged, AddressOf SourcePositionChanged
                RemoveHandler _source.ListChanged, AddressOf SourceListChanged
            End If
            _source = TryCast(Me.DataSource, BindingSource)
            If _source IsNot Nothing Then
                AddHandler _source.PositionChanged, AddressOf SourcePositionChanged
                AddHandler _source.ListChanged, AddressOf SourceListChanged
            End If
            MyBase.OnDataSourceChanged(e)
        End Sub

        Private Sub SourceListChanged(ByVal sender As Object, ByVal e As ListChangedEventArgs)
            ' Recomputed on every change, so removing the last row disables Remove Row even when
            ' the user has the right to delete.
            If RemoveRowButton IsNot Nothing Then RemoveRowButton.Enabled = _canDelete AndAlso _source.Count > 0
            ' Only an item added at the end becomes current. With 3 items, an add makes Count 4
            ' and NewIndex 3, so Position becomes 3; an item inserted in the middle leaves the
            ' position alone.
            If e.ListChangedType = ListChangedType.ItemAdded AndAlso e.NewIndex = _source.Count - 1 Then
                _source.Position = e.NewIndex
                ' Called directly because Position may already be at the new item, in which case
                ' setting it raises no event.
                SourcePositionChanged(sender, e)
            End If
        End Sub

        Private Sub SourcePositionChanged(ByVal sender As Object, ByVal e As EventArgs)
            ' Acts only when the position has a grid row (the grid may not have the new row yet)
            ' and the current cell is on another row. This avoids resetting the cell when nothing
            ' moved.
            If _source.Position >= 0 AndAlso _source.Position < Me.RowCount AndAlso (Me.CurrentCell Is Nothing OrElse Me.CurrentCell.RowIndex <> _source.Position) Then
                ' Keeps the user's column: with the current cell in column 2 and position 5, the
                ' cell moves to row 5, column 2; with no current cell, it goes to column 0.
                Me.CurrentCell = Me.Rows(_source.Position).Cells(If(Me.CurrentCell Is Nothing, 0, Me.CurrentCell.ColumnIndex))
            End If
        End Sub

        Public Sub SetGridStyle()
            Me.EnableHeadersVisualStyles = False
            Me.ColumnHeadersDefaultCellStyle.Font = New Font(Me.ColumnHeadersDefaultCellStyle.Font, FontStyle.Bold)
            Me.BorderStyle = BorderStyle.FixedSingle
        End Sub

        Public Sub SetSecurity(ByVal canAdd As Boolean, ByVal canEdit As Boolean, ByVal canDelete As Boolean)
            ' Without edit rights the whole grid is read-only.
            Me.ReadOnly = Not canEdit
            _canDelete = canDelete
            If AddRowButton IsNot Nothing Then AddRowButton.Enabled = canAdd
            ' Needs both the right to delete and at least one row.
            If RemoveRowButton IsNot Nothing Then RemoveRowButton.Enabled = canDelete AndAlso Me.RowCount > 0
        End Sub

        Public Function CurrentEditItem(Of T)() As T
            ' Returns T's default when no row is in edit or the row index is now past the last
            ' row, as after a removal.
            If RowEditing < 0 OrElse RowEditing >= Me.RowCount Then Return Nothing
            ' T must be the bound item's type, or CType fails.
            Return CType(Me.Rows(RowEditing).DataBoundItem, T)
        End Function

        ''' <summary>A code column shows each stored code by its description.</summary>
        Protected Overrides Sub OnCellFormatting(ByVal e As DataGridViewCellFormattingEventArgs)
            Dim column = TryCast(Me.Columns(e.ColumnIndex), DataGridViewComboBoxColumn)
            If column IsNot Nothing AndAlso column.DataSource IsNot Nothing AndAlso e.Value IsNot Nothing Then
                ' Finds the list item whose ValueMember equals the stored value and shows its
                ' DisplayMember. For example, a stored "01" whose item has the description "Yes"
                ' is drawn as "Yes".
                Dim item As Object = ListItem(column, column.ValueMember, e.Value)
                If item IsNot Nothing Then
                    e.Value = ItemValue(item, column.DisplayMember)
                    ' Marks the value as final so the grid does not format it again; the base
                    ' still runs after.
                    e.FormattingApplied = True
                End If
            End If
            MyBase.OnCellFormatting(e)
        End Sub

        ''' <summary>A description chosen in a code column is stored as its code.</summary>
        Protected Overrides Sub OnCellValueChanged(ByVal e As DataGridViewCellEventArgs)
            ' ColumnIndex is below 0 for row header cells, which have no column.
            Dim column = If(e.ColumnIndex < 0, Nothing, TryCast(Me.Columns(e.ColumnIndex), DataGridViewComboBoxColumn))
            If column IsNot Nothing AndAlso column.DataSource IsNot Nothing AndAlso e.RowIndex >= 0 Then
                Dim cell = Me.Rows(e.RowIndex).Cells(e.ColumnIndex)
                ' A value that is already a known code is left as it is. Only a value found as a
                ' description is turned back into its code, for example "Yes" back to "01".
                If cell.Value IsNot Nothing AndAlso ListItem(column, column.ValueMember, cell.Value) Is Nothing Then
                    Dim item As Object = ListItem(column, column.DisplayMember, cell.Value)
                    If item IsNot Nothing Then cell.Value = ItemValue(item, column.ValueMember)
                End If
            End If
            MyBase.OnCellValueChanged(e)
        End Sub

        Private Shared Function ListItem(ByVal column As DataGridViewComboBoxColumn, ByVal member As String, ByVal value As Object) As Object
            ' A linear search where the first match wins among duplicates. Object.Equals means the
            ' types must match, so "1" does not equal 1.
            Return CType(column.DataSource, IEnumerable).Cast(Of Object)().FirstOrDefault(Function(item) Object.Equals(ItemValue(item, member), value))
        End Function

        Private Shared Function ItemValue(ByVal item As Object, ByVal member As String) As Object
            ' member must name a public property of every list item; GetProperty returns Nothing
            ' otherwise, and the call then fails.
            Return item.GetType().GetProperty(member).GetValue(item, Nothing)
        End Function

        ''' <summary>A code cell edits with its column's list of codes, and one with no code yet opens
        ''' on the first code of that list.</summary>
        Protected Overrides Sub OnEditingControlShowing(ByVal e As DataGridViewEditingControlShowingEventArgs)
            Dim combo = TryCast(e.Control, ComboBox)
            Dim column = TryCast(Me.CurrentCell.OwningColumn, DataGridViewComboBoxColumn)
            If combo IsNot Nothing AndAlso column IsNot Nothing AndAlso column.DataSource IsNot Nothing Then
                ' A combo that already has items keeps them; only an empty one is bound to the
                ' column's list.
                If combo.Items.Count = 0 Then
                    combo.DisplayMember = column.DisplayMember
                    combo.ValueMember = column.ValueMember
                    combo.DataSource = column.DataSource
                End If
                Dim code As Object = ListItem(column, column.ValueMember, Me.CurrentCell.Value)
                ' A cell with no known code opens on the first code. Its value is written straight
                ' into the bound item's DataPropertyName property rather than through the cell.
                If code Is Nothing AndAlso combo.Items.Count > 0 Then
                    code = combo.Items(0)
                    Dim item As Object = Me.CurrentRow.DataBoundItem
                    item.GetType().GetProperty(column.DataPropertyName).SetValue(item, ItemValue(code, column.ValueMember), Nothing)
                End If
                ' SelectedItem takes the list item itself, not its value.
                combo.SelectedItem = code
            End If
            MyBase.OnEditingControlShowing(e)
        End Sub

        ''' <summary>No edit starts on a row that is not bound to an item, as while a row is being removed.</summary>
        Public Overrides Function BeginEdit(ByVal selectAll As Boolean) As Boolean
            ' Returns False, starting no edit, when the current cell's row has no bound item. The
            ' RowCount check keeps the index inside the rows.
            If Me.CurrentCell IsNot Nothing AndAlso Me.CurrentCell.RowIndex < Me.RowCount AndAlso Me.Rows(Me.CurrentCell.RowIndex).DataBoundItem Is Nothing Then Return False
            Return MyBase.BeginEdit(selectAll)
        End Function

        Protected Overrides Sub OnCellBeginEdit(ByVal e As DataGridViewCellCancelEventArgs)
            ' Recorded before the base runs, so handlers of CellBeginEdit already see the row in
            ' edit.
            RowEditing = e.RowIndex
            MyBase.OnCellBeginEdit(e)
        End Sub

        Protected Overrides Sub OnRowValidating(ByVal e As DataGridViewCellCancelEventArgs)
            ' Cancelling keeps focus on the row until the screen sets RowValid back to True.
            If Not RowValid Then e.Cancel = True
            MyBase.OnRowValidating(e)
        End Sub

        Protected Overrides Sub OnRowValidated(ByVal e As DataGridViewCellEventArgs)
            ' An invalid row keeps RowEditing, so CurrentEditItem still returns its item.
            If RowValid Then RowEditing = -1
            MyBase.OnRowValidated(e)
        End Sub
    End Class

    ''' <summary>Grid column whose cells show a date and edit it with a date picker.</summary>
    Public Class DataGridViewDatePickerColumn
        Inherits DataGridViewColumn

        Public Property BindType As WICDateTimePicker.BindTypes
        ''' <summary>
        ''' Each cell reads this format through its owning column, so changing it here changes every
        ''' cell of the column.
        ''' </summary>
        Public Property CustomFormat As String = "MM/dd/yyyy"
        Public Property CanBeNull As Boolean
        Public Property DateType As WICDateTimePicker.DateTypes
        Public Property UseUTC As Boolean

        Public Sub New()
            ' The template from which the grid creates every cell of this column.
            MyBase.New(New DataGridViewDatePickerCell())
        End Sub

        Public Overrides Function Clone() As Object
            ' The grid and the designer copy columns through Clone, and the base copies only its
            ' own properties. Without these lines, a copy would lose the settings.
            Dim column = CType(MyBase.Clone(), DataGridViewDatePickerColumn)
            column.BindType = BindType
            column.CustomFormat = CustomFormat
            column.CanBeNull = CanBeNull
            column.DateType = DateType
            column.UseUTC = UseUTC
            Return column
        End Function
    End Class

    Public Class DataGridViewDatePickerCell
        Inherits DataGridViewTextBoxCell

        Private ReadOnly Property Format As String
            Get
                ' The cell must sit in a DataGridViewDatePickerColumn, or this conversion fails.
                Return CType(Me.OwningColumn, DataGridViewDatePickerColumn).CustomFormat
            End Get
        End Property

        Public Overrides ReadOnly Property EditType As Type
            Get
                Return GetType(DatePickerEditingControl)
            End Get
        End Property

        Public Overrides ReadOnly Property ValueType As Type
            Get
                Return GetType(Date)
            End Get
        End Property

        Public Overrides Sub InitializeEditingControl(ByVal rowIndex As Integer, ByVal initialFormattedValue As Object, ByVal dataGridViewCellStyle As DataGridViewCellStyle)
            ' The editing control the grid created from EditType for this edit.
            Dim picker = CType(Me.DataGridView.EditingControl, DatePickerEditingControl)
            picker.CustomFormat = Format
            Dim value As Object = Me.GetValue(rowIndex)
            ' A DateTimePicker rejects values below MinDate. A missing date, Date.MinValue or a
            ' non-Date therefore opens on today.
            picker.Value = If(TypeOf value Is Date AndAlso CDate(value) >= picker.MinDate, CDate(value), Date.Today)
            ' Reset after setting Value, because that assignment raises OnValueChanged and marks
            ' the edit as changed. Opening the editor alone must not count as a user change.
            picker.EditingControlValueChanged = False
        End Sub

        Protected Overrides Function GetFormattedValue(ByVal value As Object, ByVal rowIndex As Integer, ByRef cellStyle As DataGridViewCellStyle, ByVal valueTypeConverter As TypeConverter, ByVal formattedValueTypeConverter As TypeConverter, ByVal context As DataGridViewDataErrorContexts) As Object
            ' Date.MinValue stands for "no date" and shows as empty. Invariant culture keeps "/"
            ' literal instead of the user's date separator.
            If TypeOf value Is Date AndAlso CDate(value) <> Date.MinValue Then Return CDate(value).ToString(Format, CultureInfo.InvariantCulture)
            Return String.Empty
        End Function

        Public Overrides Function ParseFormattedValue(ByVal formattedValue As Object, ByVal cellStyle As DataGridViewCellStyle, ByVal formattedValueTypeConverter As TypeConverter, ByVal valueTypeConverter As TypeConverter) As Object
            ' Empty text turns back into Date.MinValue, which GetFormattedValue shows as empty
            ' again. Any other text must match Format exactly, or ParseExact throws.
            If String.IsNullOrEmpty(CStr(formattedValue)) Then Return Date.MinValue
            Return Date.ParseExact(CStr(formattedValue), Format, CultureInfo.InvariantCulture)
        End Function
    End Class

    Public Class DatePickerEditingControl
        Inherits WICDateTimePicker
        Implements IDataGridViewEditingControl

        Public Property EditingControlDataGridView As DataGridView Implements IDataGridViewEditingControl.EditingControlDataGridView
        Public Property EditingControlRowIndex As Integer Implements IDataGridViewEditingControl.EditingControlRowIndex
        Public Property EditingControlValueChanged As Boolean Implements IDataGridViewEditingControl.EditingControlValueChanged

        Public Property EditingControlFormattedValue As Object Implements IDataGridViewEditingControl.EditingControlFormattedValue
            Get
                ' Only a date the user picked replaces the cell's own.
                If Not EditingControlValueChanged AndAlso EditingControlDataGridView IsNot Nothing Then Return EditingControlDataGridView.CurrentCell.FormattedValue
                ' Uses the same format and invariant culture that the cell's ParseFormattedValue
                ' expects.
                Return Me.Value.ToString(Me.CustomFormat, CultureInfo.InvariantCulture)
            End Get
            Set(ByVal value As Object)
                ' Empty text leaves the picker's date unchanged.
                If Not String.IsNullOrEmpty(CStr(value)) Then Me.Value = Date.ParseExact(CStr(value), Me.CustomFormat, CultureInfo.InvariantCulture)
            End Set
        End Property

        Public ReadOnly Property EditingPanelCursor As Cursor Implements IDataGridViewEditingControl.EditingPanelCursor
            Get
                Return MyBase.Cursor
            End Get
        End Property

        Public ReadOnly Property RepositionEditingControlOnValueChange As Boolean Implements IDataGridViewEditingControl.RepositionEditingControlOnValueChange
            Get
                ' The control's size does not depend on its value, so the grid never needs to move
                ' it.
                Return False
            End Get
        End Property

        Public Function GetEditingControlFormattedValue(ByVal context As DataGridViewDataErrorContexts) As Object Implements IDataGridViewEditingControl.GetEditingControlFormattedValue
            Return EditingControlFormattedValue
        End Function

        Public Sub ApplyCellStyleToEditingControl(ByVal dataGridViewCellStyle As DataGridViewCellStyle) Implements IDataGridViewEditingControl.ApplyCellStyleToEditingControl
            Me.Font = dataGridViewCellStyle.Font
        End Sub

        Public Function EditingControlWantsInputKey(ByVal keyData As Keys, ByVal dataGridViewWantsInputKey As Boolean) As Boolean Implements IDataGridViewEditingControl.EditingControlWantsInputKey
            ' Masking with KeyCode drops modifiers, so Shift+Left is treated like Left. The
            ' arrows, Home and End move between the date's parts instead of moving the grid's
            ' current cell; other keys go where the grid wants them.
            Select Case keyData And Keys.KeyCode
                Case Keys.Left, Keys.Right, Keys.Up, Keys.Down, Keys.Home, Keys.End
                    Return True
            End Select
            Return Not dataGridViewWantsInputKey
        End Function

        Public Sub PrepareEditingControlForEdit(ByVal selectAll As Boolean) Implements IDataGridViewEditingControl.PrepareEditingControlForEdit
            ' Each edit starts clean; only a later value change marks it.
            EditingControlValueChanged = False
        End Sub

        Protected Overrides Sub OnValueChanged(ByVal eventargs As EventArgs)
            EditingControlValueChanged = True
            ' Tells the grid the cell is dirty, so it commits the date when the user leaves the
            ' cell.
            If EditingControlDataGridView IsNot Nothing Then EditingControlDataGridView.NotifyCurrentCellDirty(True)
            MyBase.OnValueChanged(eventargs)
        End Sub
    End Class

    ''' <summary>Date picker of the clinic screens, shown in its custom format.</summary>
    Public Class WICDateTimePicker
        Inherits DateTimePicker

        Public Enum BindTypes
            Unbound
            Bound
        End Enum

        Public Enum DateTypes
            complete
        End Enum

        Public Property BindType As BindTypes
        Public Property DateType As DateTypes
        Public Property CanBeNull As Boolean
        Public Property DateAsSaved As DateTimeOffset
        Public Property NullableDateAsSaved As DateTimeOffset?
        Public Property IncompleteDate As Boolean
        Public Property SuppressValidation As Boolean
        Public Property UseTime As Boolean
        Public Property UseUTC As Boolean
        Public Property UsingShortDate As Boolean

        Public Sub New()
            ' CustomFormat takes effect only when Format is Custom.
            Me.Format = DateTimePickerFormat.Custom
            Me.CustomFormat = "MM/dd/yyyy"
        End Sub

        Public Property DateOnly As Date
            Get
                ' Drops the time part, so 3:30 PM on a day reads as midnight of that day.
                Return Me.Value.Date
            End Get
            Set(ByVal value As Date)
                Me.Value = value.Date
            End Set
        End Property

        Public Property Offset As DateTimeOffset
            Get
                ' The picker's value carries no zone of its own, so the offset is the local zone's
                ' for that date.
                Return New DateTimeOffset(Me.Value)
            End Get
            Set(ByVal value As DateTimeOffset)
                ' Takes the clock time as given and drops the offset: 10:00 at +02:00 is shown as
                ' 10:00.
                Me.Value = value.DateTime
            End Set
        End Property

        Public Property [ReadOnly] As Boolean
            Get
                ' Read-only is expressed through Enabled, so a read-only picker is also greyed and
                ' cannot take focus.
                Return Not Me.Enabled
            End Get
            Set(ByVal value As Boolean)
                Me.Enabled = Not value
            End Set
        End Property

        ''' <summary>An empty color keeps the picker's own color.</summary>
        Public Shadows Property CalendarForeColor As Color
            Get
                Return MyBase.CalendarForeColor
            End Get
            Set(ByVal value As Color)
                If Not value.IsEmpty Then MyBase.CalendarForeColor = value
            End Set
        End Property

        ''' <summary>
        ''' Shadows is not an override. A caller holding the control as a DateTimePicker sets the
        ''' base property directly, without the empty-color check.
        ''' </summary>
        Public Shadows Property CalendarMonthBackground As Color
            Get
                Return MyBase.CalendarMonthBackground
            End Get
            Set(ByVal value As Color)
                If Not value.IsEmpty Then MyBase.CalendarMonthBackground = value
            End Set
        End Property
    End Class

    Public Enum AcceptedType
        Text
    End Enum

    ''' <summary>Extends the screen's controls: a required label is shown in bold, and the input
    ''' settings of each control are kept.</summary>
    Public Class WICExtender
        Inherits Component
        Implements IExtenderProvider

        ''' <summary>
        ''' The settings kept for one control; a new entry has False, 0 and AcceptedType.Text.
        ''' </summary>
        Private Class Settings
            Public NeverResize As Boolean
            Public Required As Boolean
            Public CanBeNegative As Boolean
            Public IntegerLength As Byte
            Public ValueType As AcceptedType
        End Class

        ''' <summary>
        ''' Keyed by the control. An entry is created on the first setter call and kept for the
        ''' extender's lifetime.
        ''' </summary>
        Private ReadOnly _settings As New Dictionary(Of Object, Settings)

        Public Sub New(ByVal container As IContainer)
            ' Joins the form's component container, so it is disposed together with the form.
            container.Add(Me)
        End Sub

        Public Function CanExtend(ByVal extendee As Object) As Boolean Implements IExtenderProvider.CanExtend
            Return TypeOf extendee Is System.Windows.Forms.Control
        End Function

        Private Function SettingsOf(ByVal target As Object) As Settings
            ' Creates default settings on first use, so any setter can be called first.
            If Not _settings.ContainsKey(target) Then _settings(target) = New Settings
            Return _settings(target)
        End Function

        Public Sub SetNeverResize(ByVal target As System.Windows.Forms.Control, ByVal value As Boolean)
            SettingsOf(target).NeverResize = value
        End Sub

        Public Sub SetRequired(ByVal target As System.Windows.Forms.Control, ByVal value As Boolean)
            SettingsOf(target).Required = value
            ' Required adds Bold to the current style and not required removes it. For example,
            ' Bold|Italic with Required=False becomes Italic.
            Dim style As FontStyle = If(value, target.Font.Style Or FontStyle.Bold, target.Font.Style And Not FontStyle.Bold)
            ' A new Font is created only when the style changes. Once assigned, the control no
            ' longer takes its font from its parent.
            If style <> target.Font.Style Then target.Font = New Font(target.Font, style)
        End Sub

        Public Sub SetCanBeNegative(ByVal target As System.Windows.Forms.Control, ByVal value As Boolean)
            SettingsOf(target).CanBeNegative = value
        End Sub

        Public Sub SetIntegerLength(ByVal target As System.Windows.Forms.Control, ByVal value As Byte)
            SettingsOf(target).IntegerLength = value
        End Sub

        Public Sub SetValueType(ByVal target As System.Windows.Forms.Control, ByVal value As AcceptedType)
            SettingsOf(target).ValueType = value
        End Sub
    End Class

    ''' <summary>Binding of the clinic screens: with no record in its source the control is emptied,
    ''' so that it does not keep the value of another record.</summary>
    Public Class WicBinding
        Inherits Binding

        Public Sub New(ByVal propertyName As String, ByVal dataSource As Object, ByVal dataMember As String, ByVal formattingEnabled As Boolean)
            MyBase.New(propertyName, dataSource, dataMember, formattingEnabled)
            Dim source = TryCast(dataSource, BindingSource)
            If source IsNot Nothing Then
                ' Both events are handled, because emptying a source can raise a list change
                ' without a current-item change.
                AddHandler source.CurrentChanged, AddressOf SourceCurrentChanged
                AddHandler source.ListChanged, AddressOf SourceCurrentChanged
            End If
        End Sub

        Private Sub SourceCurrentChanged(ByVal sender As Object, ByVal e As EventArgs)
            ' Acts only when the source has no records. Control is Nothing until the binding is
            ' added to a control.
            If Me.Control Is Nothing OrElse CType(sender, BindingSource).Count > 0 Then Return
            Dim target As PropertyDescriptor = TypeDescriptor.GetProperties(Me.Control)(Me.PropertyName)
            ' A String property gets ""; a value type gets its default from
            ' Activator.CreateInstance, so a Boolean property such as Checked becomes False.
            target.SetValue(Me.Control, If(target.PropertyType Is GetType(String), String.Empty, Activator.CreateInstance(target.PropertyType)))
        End Sub
    End Class

End Namespace
