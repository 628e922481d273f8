' Stand-in for the PropertyGridEx control, outside code that no registry serves: a PropertyGrid
' that shows a collection of named values (Item) under their categories, with drop-down choices,
' a file dialog or a folder dialog as their editors. Only the members the Modmanager calls.
Namespace PropertyGridEx

    Public Class PropertyGridEx
        Inherits PropertyGrid

        Private ReadOnly _Item As New CustomPropertyCollection
        ''' <summary>
        ''' These labels are created here and never placed on the grid, so text set on them shows
        ''' nowhere; the public PropertyGridEx hands out the labels of the grid's own help pane
        ''' instead.
        ''' </summary>
        Private ReadOnly _DocCommentDescription As New Label
        Private ReadOnly _DocCommentTitle As New Label
        Private ReadOnly _ToolStrip As ToolStrip

        Public Sub New()
            ' The grid's own tool strip where the grid has one, else one that is never shown.
            _ToolStrip = If(Controls.OfType(Of ToolStrip)().FirstOrDefault(), New ToolStrip)
        End Sub

        Public ReadOnly Property Item As CustomPropertyCollection
            Get
                Return _Item
            End Get
        End Property

        Public Property ShowCustomProperties As Boolean

        Public ReadOnly Property DocCommentDescription As Label
            Get
                Return _DocCommentDescription
            End Get
        End Property

        Public ReadOnly Property DocCommentTitle As Label
            Get
                Return _DocCommentTitle
            End Get
        End Property

        Public Property DocCommentImage As Image

        Public ReadOnly Property ToolStrip As ToolStrip
            Get
                Return _ToolStrip
            End Get
        End Property

        ''' <summary>
        ''' Shows the Item collection anew, one row for each visible item.
        ''' </summary>
        Public Overrides Sub Refresh()
            If ShowCustomProperties Then
                SelectedObject = Nothing
                SelectedObject = _Item
            End If
            MyBase.Refresh()
        End Sub

    End Class

    Public Class CustomProperty
        Public Property Name As String
        Public Property Value As Object
        Public Property IsReadOnly As Boolean
        Public Property Category As String
        Public Property Description As String
        Public Property Visible As Boolean
        Public Property Choices As CustomChoices
        Public Property UseFileNameEditor As Boolean
        Public Property FileNameDialogType As UIFilenameEditor.FileDialogType
        Public Property FileNameFilter As String
        Public Property UseFolderBrowser As Boolean
    End Class

    ''' <summary>
    ''' The grid's items; as the grid's selected object it describes each visible item as a property.
    ''' </summary>
    Public Class CustomPropertyCollection
        Inherits List(Of CustomProperty)
        Implements ICustomTypeDescriptor

        Public Overloads Sub Add(ByVal Name As String, ByVal Value As Object, ByVal IsReadOnly As Boolean, ByVal Category As String, ByVal Description As String, ByVal Visible As Boolean)
            Add(New CustomProperty With {.Name = Name, .Value = Value, .IsReadOnly = IsReadOnly, .Category = Category, .Description = Description, .Visible = Visible})
        End Sub

        Public Function GetProperties(ByVal attributes() As Attribute) As PropertyDescriptorCollection Implements ICustomTypeDescriptor.GetProperties
            Return New PropertyDescriptorCollection(Where(Function(p) p.Visible).Select(Function(p) New CustomPropertyDescriptor(p)).ToArray())
        End Function

        Public Function GetProperties() As PropertyDescriptorCollection Implements ICustomTypeDescriptor.GetProperties
            Return GetProperties(Nothing)
        End Function

        Public Function GetAttributes() As AttributeCollection Implements ICustomTypeDescriptor.GetAttributes
            Return TypeDescriptor.GetAttributes(Me, True)
        End Function

        Public Function GetClassName() As String Implements ICustomTypeDescriptor.GetClassName
            Return TypeDescriptor.GetClassName(Me, True)
        End Function

        Public Function GetComponentName() As String Implements ICustomTypeDescriptor.GetComponentName
            Return Nothing
        End Function

        Public Function GetConverter() As TypeConverter Implements ICustomTypeDescriptor.GetConverter
            Return New TypeConverter
        End Function

        Public Function GetDefaultEvent() As EventDescriptor Implements ICustomTypeDescriptor.GetDefaultEvent
            Return Nothing
        End Function

        Public Function GetDefaultProperty() As PropertyDescriptor Implements ICustomTypeDescriptor.GetDefaultProperty
            Return Nothing
        End Function

        Public Function GetEditor(ByVal editorBaseType As Type) As Object Implements ICustomTypeDescriptor.GetEditor
            Return Nothing
        End Function

        Public Function GetEvents(ByVal attributes() As Attribute) As EventDescriptorCollection Implements ICustomTypeDescriptor.GetEvents
            Return EventDescriptorCollection.Empty
        End Function

        Public Function GetEvents() As EventDescriptorCollection Implements ICustomTypeDescriptor.GetEvents
            Return EventDescriptorCollection.Empty
        End Function

        Public Function GetPropertyOwner(ByVal pd As PropertyDescriptor) As Object Implements ICustomTypeDescriptor.GetPropertyOwner
            Return Me
        End Function
    End Class

    ''' <summary>
    ''' One item as a row of the grid: its name, category and description, its value and editor.
    ''' </summary>
    Friend Class CustomPropertyDescriptor
        Inherits PropertyDescriptor

        Private ReadOnly _Property As CustomProperty

        Public Sub New(ByVal p As CustomProperty)
            MyBase.New(p.Name, New Attribute() {New CategoryAttribute(p.Category), New DescriptionAttribute(p.Description)})
            _Property = p
        End Sub

        Public Overrides ReadOnly Property ComponentType As Type
            Get
                Return GetType(CustomPropertyCollection)
            End Get
        End Property

        Public Overrides ReadOnly Property IsReadOnly As Boolean
            Get
                Return _Property.IsReadOnly
            End Get
        End Property

        Public Overrides ReadOnly Property PropertyType As Type
            Get
                Return If(_Property.Value Is Nothing, GetType(String), _Property.Value.GetType())
            End Get
        End Property

        Public Overrides ReadOnly Property Converter As TypeConverter
            Get
                If _Property.Choices Is Nothing Then Return MyBase.Converter
                Return New ChoicesConverter(_Property.Choices)
            End Get
        End Property

        Public Overrides Function GetEditor(ByVal editorBaseType As Type) As Object
            If _Property.UseFileNameEditor Then Return New UIFilenameEditor(_Property.FileNameFilter)
            If _Property.UseFolderBrowser Then Return New Design.FolderNameEditor
            Return MyBase.GetEditor(editorBaseType)
        End Function

        Public Overrides Function GetValue(ByVal component As Object) As Object
            Return _Property.Value
        End Function

        Public Overrides Sub SetValue(ByVal component As Object, ByVal value As Object)
            _Property.Value = value
            OnValueChanged(component, EventArgs.Empty)
        End Sub

        Public Overrides Function CanResetValue(ByVal component As Object) As Boolean
            Return False
        End Function

        Public Overrides Sub ResetValue(ByVal component As Object)
        End Sub

        Public Overrides Function ShouldSerializeValue(ByVal component As Object) As Boolean
            Return False
        End Function
    End Class

    ''' <summary>
    ''' The values of a drop-down, sorted when asked.
    ''' </summary>
    Public Class CustomChoices
        Inherits ArrayList

        Public Sub New(ByVal Values As ICollection, ByVal IsSorted As Boolean)
            AddRange(Values)
            If IsSorted Then Sort()
        End Sub
    End Class

    ''' <summary>
    ''' Offers the given choices only.
    ''' </summary>
    Friend Class ChoicesConverter
        Inherits StringConverter

        Private ReadOnly _Choices As CustomChoices

        Public Sub New(ByVal Choices As CustomChoices)
            _Choices = Choices
        End Sub

        Public Overrides Function GetStandardValuesSupported(ByVal context As ITypeDescriptorContext) As Boolean
            Return True
        End Function

        Public Overrides Function GetStandardValuesExclusive(ByVal context As ITypeDescriptorContext) As Boolean
            Return True
        End Function

        Public Overrides Function GetStandardValues(ByVal context As ITypeDescriptorContext) As StandardValuesCollection
            Return New StandardValuesCollection(_Choices)
        End Function
    End Class

    ''' <summary>
    ''' An open-file dialog with the item's filter.
    ''' </summary>
    Public Class UIFilenameEditor
        Inherits Design.FileNameEditor

        Public Enum FileDialogType
            LoadFileDialog
        End Enum

        Private ReadOnly _Filter As String

        Public Sub New(ByVal Filter As String)
            _Filter = Filter
        End Sub

        Protected Overrides Sub InitializeDialog(ByVal openFileDialog As OpenFileDialog)
            MyBase.InitializeDialog(openFileDialog)
            openFileDialog.Filter = _Filter
        End Sub
    End Class

End Namespace
