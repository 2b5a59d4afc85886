' Holds the editable settings of one job sheet control: its X and Y position, width, height, text
' and font, each kept in a private field behind a plain property. The ComponentModel attributes
' group these properties under the "JobSheet" category and give them display names, so a property
' editor such as a PropertyGrid can list and edit them. None of the setters check or convert their
' input, and no property depends on another, so they can be set in any order.
Imports System.ComponentModel

Public Class clsJobSheetCtrl
    ' Define the Property's backing field.
    <DefaultValue("")> _
    <Bindable(False)> _
    <Browsable(True)> _
    <Category("JobSheet")> _
    <Description("Enter a number")> _
    <DisplayName("Location X")> _
    <[ReadOnly](False)> _
    <DesignOnly(False)> _
    Public Property locX() As Integer
        Get
            Return _locX
        End Get
        Set(ByVal Value As Integer)
            _locX = Value
        End Set
    End Property
    ''' <summary>
    ''' The setter stores whatever it is given, including zero and negative values, and an unset
    ''' instance reads back 0.
    ''' </summary>
    Private _locX As Integer

    ' Define the Property's backing field.
    <DefaultValue("")> _
    <Bindable(False)> _
    <Browsable(True)> _
    <Category("JobSheet")> _
    <Description("Enter a number")> _
    <DisplayName("Location Y")> _
    <[ReadOnly](False)> _
    <DesignOnly(False)> _
    Public Property locY() As Integer
        Get
            Return _locY
        End Get
        Set(ByVal Value As Integer)
            _locY = Value
        End Set
    End Property
    Private _locY As Integer

    '' Define the Property's backing field.
    <DefaultValue("")> _
    <Bindable(False)> _
    <Browsable(True)> _
    <Category("JobSheet")> _
    <DisplayName("Text")> _
    <Description("Enter a number")> _
    <[ReadOnly](False)> _
    <DesignOnly(False)> _
    Public Property ctrlText() As String
        Get
            Return _text
        End Get
        Set(ByVal Value As String)
            _text = Value
        End Set
    End Property
    ''' <summary>
    ''' Stays Nothing until ctrlText is assigned, so readers of ctrlText must allow for a null
    ''' string.
    ''' </summary>
    Private _text As String

    ' Define the Property's backing field.
    <DefaultValue("")> _
    <Bindable(False)> _
    <Browsable(True)> _
    <Category("JobSheet")> _
    <DisplayName("Width")> _
    <Description("Enter a number")> _
    <[ReadOnly](False)> _
    <DesignOnly(False)> _
    Public Property width() As Integer
        Get
            Return _width
        End Get
        Set(ByVal Value As Integer)
            _width = Value
        End Set
    End Property
    Private _width As Integer

    ' Define the Property's backing field.
    <DefaultValue("")> _
    <Bindable(False)> _
    <Browsable(True)> _
    <Category("JobSheet")> _
    <DisplayName("Height")> _
    <Description("Enter a number")> _
    <[ReadOnly](False)> _
    <DesignOnly(False)> _
    Public Property height() As Integer
        Get
            Return _height
        End Get
        Set(ByVal Value As Integer)
            _height = Value
        End Set
    End Property
    Private _height As Integer

    ' Define the Property's backing field.
    <DefaultValue("")> _
    <Bindable(False)> _
    <Browsable(True)> _
    <Category("JobSheet")> _
    <DisplayName("Font")> _
    <[ReadOnly](False)> _
    <DesignOnly(False)> _
    Public Property Font() As Font
        Get
            Return _ApplicationFont
        End Get
        Set(ByVal Value As Font)
            _ApplicationFont = Value
        End Set
    End Property
    ''' <summary>
    ''' Stays Nothing until Font is assigned, and the setter also accepts Nothing.
    ''' </summary>
    Private _ApplicationFont As Font

    Private _fontSize As Integer
    ''' <summary>
    ''' Is a public field rather than a property, so property editors built on TypeDescriptor do not
    ''' list it.
    ''' </summary>
    Public propName As String

End Class
