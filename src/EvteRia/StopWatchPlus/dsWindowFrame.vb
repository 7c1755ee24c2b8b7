' Records a form's position and size as four integers and converts them to and from a windowFrame
' XML entity with x, y, width and height children. The string form of initWithXML parses first and
' hands the result to the entity form.
Imports System.Windows.Forms
Namespace StopWatchPlus.EvteRia.StopWatchPlus
Public Class dsWindowFrame
    Implements IdsXMLCreatable
    Private _width As Integer = 0
    Private _height As Integer = 0
    Private _x As Integer = 0
    Private _y As Integer = 0

    ''' <summary>
    ''' Reads Left, Top, Width and Height once; later moves or resizes of the form are not tracked.
    ''' </summary>
    Public Sub New(ByVal window As Form)
        _x = window.Left
        _y = window.Top
        _width = window.Width
        _height = window.Height
    End Sub

    Public Property x() As Integer
        Get
            Return _x
        End Get
        Set(ByVal Value As Integer)
            _x = Value
        End Set
    End Property

    Public Property y() As Integer
        Get
            Return _y
        End Get
        Set(ByVal Value As Integer)
            _y = Value
        End Set
    End Property

    Public Property width() As Integer
        Get
            Return _width
        End Get
        Set(ByVal Value As Integer)
            _width = Value
        End Set
    End Property


    Public Property height() As Integer
        Get
            Return _height
        End Get
        Set(ByVal Value As Integer)
            _height = Value
        End Set
    End Property

    Public Sub initWithXML(ByVal xmlString As String) Implements IdsXMLCreatable.initWithXML
        Dim parser As New dsXMLParser
        initWithXML(parser.parse(xmlString))
    End Sub

    Public Sub initWithXML(ByVal xml As dsXMLEntity) Implements IdsXMLCreatable.initWithXML
        _x = xml.getIntegerChildValue("x")
        _y = xml.getIntegerChildValue("y")
        _width = xml.getIntegerChildValue("width")
        _height = xml.getIntegerChildValue("height")
    End Sub

    ''' <summary>
    ''' Child names here match those read in initWithXML, so an entity produced by toXML restores
    ''' the same four values.
    ''' </summary>
    Public Function toXML() As dsXMLEntity Implements IdsXMLCreatable.toXML
        Dim entity As New dsXMLEntity("windowFrame")
        entity.addIntegerChild("x", _x)
        entity.addIntegerChild("y", _y)
        entity.addIntegerChild("width", _width)
        entity.addIntegerChild("height", _height)
        Return entity
    End Function

End Class
End Namespace
