''' <summary>
''' Holds a serializable set of user choices for connection design and output, each exposed as a
''' plain get/set property over a private backing field. Setters store whatever they are given
''' without any checks. Defaults come from field initializers, and the constructor computes only the
''' output folder. Binary serialization of a Serializable class stores its fields rather than its
''' properties, so renaming a backing field changes the stored form.
''' </summary>
<Serializable()> _
Public Class Options

    Public Sub New()
        ' Keeps the first three characters of the startup path, which for a path such as
        ' C:\Apps\Tool is the drive root C:\, giving C:\out. Substring(0, 3) needs a path of at
        ' least three characters.
        _OutputFolder = Application.StartupPath.Substring(0, 3) + "out"
    End Sub

    ''' <summary>
    ''' Set only here and in the constructor, and nothing checks that the folder exists.
    ''' </summary>
    Private _OutputFolder As String

    Public Property OutputFolder() As String
        Get
            Return _OutputFolder
        End Get
        Set(ByVal Value As String)
            _OutputFolder = Value
        End Set
    End Property

    ''' <summary>
    ''' The switches from here on start True unless they are initialized to False or have no
    ''' initializer. A Boolean with no initializer starts False in VB.
    ''' </summary>
    Private _WeldsOnBeamAngle As Boolean = True

    Public Property WeldsOnBeamAngle() As Boolean
        Get
            Return _WeldsOnBeamAngle
        End Get
        Set(ByVal Value As Boolean)
            _WeldsOnBeamAngle = Value
        End Set
    End Property

    Private _UseHaunch As Boolean = True

    Public Property UseHaunch() As Boolean
        Get
            Return _UseHaunch
        End Get
        Set(ByVal Value As Boolean)
            _UseHaunch = Value
        End Set
    End Property

    Private _UseBeamStiffeners As Boolean = True

    Public Property UseBeamStiffeners() As Boolean
        Get
            Return _UseBeamStiffeners
        End Get
        Set(ByVal Value As Boolean)
            _UseBeamStiffeners = Value
        End Set
    End Property

    Private _UseColumnStiffeners As Boolean = True

    Public Property UseColumnStiffeners() As Boolean
        Get
            Return _UseColumnStiffeners
        End Get
        Set(ByVal Value As Boolean)
            _UseColumnStiffeners = Value
        End Set
    End Property

    Private _BracedFrame As Boolean = True

    Public Property BracedFrame() As Boolean
        Get
            Return _BracedFrame
        End Get
        Set(ByVal Value As Boolean)
            _BracedFrame = Value
        End Set
    End Property

    ''' <summary>
    ''' Starts False, unlike the weld and stiffener switches above it.
    ''' </summary>
    Private _LeftWelds As Boolean = False

    Public Property LeftWelds() As Boolean
        Get
            Return _LeftWelds
        End Get
        Set(ByVal Value As Boolean)
            _LeftWelds = Value
        End Set
    End Property


    Private _UseStiffenersBase As Boolean = True

    Public Property UseStiffenersBase() As Boolean
        Get
            Return _UseStiffenersBase
        End Get
        Set(ByVal Value As Boolean)
            _UseStiffenersBase = Value
        End Set
    End Property


    Private _HighBondAnchorage As Boolean = False

    Public Property HighBondAnchorage() As Boolean
        Get
            Return _HighBondAnchorage
        End Get
        Set(ByVal Value As Boolean)
            _HighBondAnchorage = Value
        End Set
    End Property

    ''' <summary>
    ''' Free text. The setter accepts any string, so nothing ties this value to a list of known
    ''' grades.
    ''' </summary>
    Private _ConcreteGrade As String = "C20/25"

    Public Property ConcreteGrade() As String
        Get
            Return _ConcreteGrade
        End Get
        Set(ByVal Value As String)
            _ConcreteGrade = Value
        End Set
    End Property

    ''' <summary>
    ''' This flag and DefaultShearIsPlate are independent. Nothing here keeps them exclusive, so
    ''' both or neither can be True, although the defaults make exactly one of them True.
    ''' </summary>
    Private _DefaultShearIsDoubleCleat As Boolean = True

    Public Property DefaultShearIsDoubleCleat() As Boolean
        Get
            Return _DefaultShearIsDoubleCleat
        End Get
        Set(ByVal Value As Boolean)
            _DefaultShearIsDoubleCleat = Value
        End Set
    End Property

    Private _DefaultShearIsPlate As Boolean = False

    Public Property DefaultShearIsPlate() As Boolean
        Get
            Return _DefaultShearIsPlate
        End Get
        Set(ByVal Value As Boolean)
            _DefaultShearIsPlate = Value
        End Set
    End Property

    ''' <summary>
    ''' Has no initializer, so it starts at 0.0. The setter checks neither sign nor unit.
    ''' </summary>
    Private _GapBetweenMembers As Double

    Public Property GapBetweenMembers() As Double
        Get
            Return _GapBetweenMembers
        End Get
        Set(ByVal Value As Double)
            _GapBetweenMembers = Value
        End Set
    End Property

    ''' <summary>
    ''' With no initializer, this flag and _BackingPlates start False.
    ''' </summary>
    Private _ColumnWebPlates As Boolean

    Public Property ColumnWebPlates() As Boolean
        Get
            Return _ColumnWebPlates
        End Get
        Set(ByVal Value As Boolean)
            _ColumnWebPlates = Value
        End Set
    End Property

    Private _BackingPlates As Boolean

    Public Property BackingPlates() As Boolean
        Get
            Return _BackingPlates
        End Get
        Set(ByVal Value As Boolean)
            _BackingPlates = Value
        End Set
    End Property

    ''' <summary>
    ''' The endplate, splice and brace flags from here to the end of the class all start False.
    ''' </summary>
    Private _CheckRotCapacity_Endplate As Boolean = False

    Public Property CheckRotCapacity_Endplate() As Boolean
        Get
            Return _CheckRotCapacity_Endplate
        End Get
        Set(ByVal Value As Boolean)
            _CheckRotCapacity_Endplate = Value
        End Set
    End Property

    Private _EndplateSplices_haunch As Boolean = False

    Public Property EndplateSplices_haunch() As Boolean
        Get
            Return _EndplateSplices_haunch
        End Get
        Set(ByVal Value As Boolean)
            _EndplateSplices_haunch = Value
        End Set
    End Property

    Private _EndplateSplices_beamstiff As Boolean = False

    Public Property EndplateSplices_beamstiff() As Boolean
        Get
            Return _EndplateSplices_beamstiff
        End Get
        Set(ByVal Value As Boolean)
            _EndplateSplices_beamstiff = Value
        End Set
    End Property

    Private _DuctilityDesign_Braces As Boolean = False

    Public Property DuctilityDesign_Braces() As Boolean
        Get
            Return _DuctilityDesign_Braces
        End Get
        Set(ByVal Value As Boolean)
            _DuctilityDesign_Braces = Value
        End Set
    End Property

    Private _Welds_Braces As Boolean = False

    Public Property Welds_Braces() As Boolean
        Get
            Return _Welds_Braces
        End Get
        Set(ByVal Value As Boolean)
            _Welds_Braces = Value
        End Set
    End Property


End Class
