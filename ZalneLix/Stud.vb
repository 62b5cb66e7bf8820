Imports System.ComponentModel

''' <summary>
''' One headed stud: its geometry and strengths as given, its design shear resistance (EN 1994-1-1
''' 6.6.3.1, reduced for a profiled deck by 6.6.4) and its spacing and edge limits (6.6.5). Lengths
''' in cm, strengths in kN/cm2, resistance in kN. Everything derived is read from the slab, section,
''' material and safety factors it was given, so it follows later edits of those objects.
''' </summary>
<Serializable(), TypeConverter(GetType(StudConverter))> _
Public Class Stud
    Implements ICustomTypeDescriptor
    Private vds, vd3, vd2, vh1_max, vh_stud, vfy, vfu As Double
    ''' <summary>Studs welded through the sheeting (Table 6.2, first column).</summary>
    Public WeldedThroughDeck As Boolean
    ''' <summary>Sheeting with holes for the studs (Table 6.2, second column).</summary>
    Public SheetingWithHoles As Boolean
    ''' <summary>Studs in one rib at the beam (nr of 6.6.4.2).</summary>
    Public nr As Integer
    ''' <summary>Studs sit in every RibsPerStud-th rib where the ribs cross the beam.</summary>
    Public RibsPerStud As Integer
    Public Slab As SlabSectionGeometry
    Public Section As BeamSectionGeometry
    Public mat As Material
    Public Saf_factors As SafetyFactors

    Public Sub New(ByVal _ds As Double, ByVal _d3 As Double, ByVal _d2 As Double, ByVal _h1_max As Double, ByVal _h_stud As Double, ByVal _fy As Double, ByVal _fu As Double, ByVal _WeldedThroughDeck As Boolean, ByVal _SheetingWithHoles As Boolean, ByVal _Slab As SlabSectionGeometry, ByVal _Section As BeamSectionGeometry, ByVal _mat As Material, ByVal _Saf_factors As SafetyFactors, ByVal _nr As Integer, ByVal _RibsPerStud As Integer)
        ds = _ds : d3 = _d3 : d2 = _d2 : h1_max = _h1_max : h_stud = _h_stud : fy = _fy : fu = _fu
        WeldedThroughDeck = _WeldedThroughDeck : SheetingWithHoles = _SheetingWithHoles
        Slab = _Slab : Section = _Section : mat = _mat : Saf_factors = _Saf_factors
        nr = _nr : RibsPerStud = _RibsPerStud
    End Sub

    ''' <summary>
    ''' The smaller of the shank's steel failure, 0.8 fu π d²/4 with fu up to 50, and the concrete's,
    ''' 0.29 α d² √(fck Ecm) with α = 0.2 (h/d + 1) up to 1, over γv; times kl (ribs along the beam)
    ''' or kt (ribs across it) where the slab is cast on the deck.
    ''' </summary>
    <Browsable(False)> Public ReadOnly Property Resistance() As Double
        Get
            Dim alpha As Double = Math.Min(0.2 * (h_stud / ds + 1), 1)
            Dim PRd As Double = Math.Min(0.8 * Math.Min(fu, 50) * Math.PI * ds ^ 2 / 4, 0.29 * alpha * ds ^ 2 * Math.Sqrt(mat.fck * mat.Ec)) / Saf_factors.gama_v
            If Not Slab.CompositeSlab Then Return PRd
            With Section.DeckSection
                ' b0 is the mean rib width, or the narrower top opening of a re-entrant rib.
                Dim b0 As Double = Math.Min(.bo, (.bo + .bb) / 2)
                Dim k As Double = b0 / .hp * (Math.Min(h_stud, .hp + 7.5) / .hp - 1)
                If Section.SlabDirectionParallelToSecBeam Then Return PRd * Math.Max(Math.Min(0.6 * k, 1), 0)
                ' kt,max of Table 6.2 by studs per rib and sheet thickness (1 mm); no cap where the
                ' studs are neither welded through the sheet nor set in its holes.
                Dim kt_max As Double = 1
                If WeldedThroughDeck Then kt_max = If(nr < 2, If(.t > 0.1, 1, 0.85), If(.t > 0.1, 0.8, 0.7))
                If SheetingWithHoles Then kt_max = If(nr < 2, 0.75, 0.6)
                Return PRd * Math.Max(Math.Min(0.7 / Math.Sqrt(nr) * k, kt_max), 0)
            End With
        End Get
    End Property
    ''' <summary>Nominal concrete cover over the stud (6.6.5.2).</summary>
    <Browsable(False)> Public ReadOnly Property MinCover() As Double
        Get
            Return 2
        End Get
    End Property
    ''' <summary>Least spacing along the beam: 5d, and no closer than the ribs allow where they cross the beam.</summary>
    <Browsable(False)> Public ReadOnly Property mine1() As Double
        Get
            If Slab.CompositeSlab And Not Section.SlabDirectionParallelToSecBeam Then Return Math.Max(5 * ds, RibsPerStud * (Section.DeckSection.bo + Section.DeckSection.ba))
            Return 5 * ds
        End Get
    End Property
    ''' <summary>Largest spacing along the beam: 6 times the slab depth, at most 80 (6.6.5.5).</summary>
    <Browsable(False)> Public ReadOnly Property maxe1() As Double
        Get
            Return Math.Min(6 * (Section.d + If(Slab.CompositeSlab, Section.DeckSection.hp, 0)), 80)
        End Get
    End Property
    ''' <summary>Least spacing across the beam: 2.5d in a solid slab, 4d otherwise (6.6.5.7).</summary>
    <Browsable(False)> Public ReadOnly Property mine2() As Double
        Get
            Return If(Slab.CompositeSlab, 4, 2.5) * ds
        End Get
    End Property
    ''' <summary>Largest distance from the flange edge to a stud axis: 9 tf ε clear (6.6.5.5).</summary>
    <Browsable(False)> Public ReadOnly Property maxe2_from_flange_edge() As Double
        Get
            Return 9 * Section.tfo * Math.Sqrt(23.5 / mat.fya) + ds / 2
        End Get
    End Property
    ''' <summary>Least distance from the flange edge to a stud axis: 2 clear (6.6.5.6).</summary>
    <Browsable(False)> Public ReadOnly Property mine2_from_flange_edge() As Double
        Get
            Return 2 + ds / 2
        End Get
    End Property

    <Browsable(True)> Public Property ds() As Double
        Get
            Return vds
        End Get
        Set(ByVal Value As Double)
            vds = Value
        End Set
    End Property
    <Browsable(True)> Public Property d3() As Double
        Get
            Return vd3
        End Get
        Set(ByVal Value As Double)
            vd3 = Value
        End Set
    End Property
    <Browsable(True)> Public Property d2() As Double
        Get
            Return vd2
        End Get
        Set(ByVal Value As Double)
            vd2 = Value
        End Set
    End Property
    <Browsable(True)> Public Property h1_max() As Double
        Get
            Return vh1_max
        End Get
        Set(ByVal Value As Double)
            vh1_max = Value
        End Set
    End Property
    <Browsable(True)> Public Property h_stud() As Double
        Get
            Return vh_stud
        End Get
        Set(ByVal Value As Double)
            vh_stud = Value
        End Set
    End Property
    <Browsable(True)> Public Property fy() As Double
        Get
            Return vfy
        End Get
        Set(ByVal Value As Double)
            vfy = Value
        End Set
    End Property
    <Browsable(True)> Public Property fu() As Double
        Get
            Return vfu
        End Get
        Set(ByVal Value As Double)
            vfu = Value
        End Set
    End Property

#Region "ICustomTypeDescriptor Members"
    Public Function GetAttributes() As AttributeCollection Implements ICustomTypeDescriptor.GetAttributes
        Return TypeDescriptor.GetAttributes(Me, True)
    End Function
    Public Function GetClassName() As String Implements ICustomTypeDescriptor.GetClassName
        Return TypeDescriptor.GetClassName(Me, True)
    End Function
    Public Function GetComponentName() As String Implements ICustomTypeDescriptor.GetComponentName
        Return TypeDescriptor.GetComponentName(Me, True)
    End Function
    Public Function GetConverter() As TypeConverter Implements ICustomTypeDescriptor.GetConverter
        Return TypeDescriptor.GetConverter(Me, True)
    End Function
    Public Function GetDefaultEvent() As EventDescriptor Implements ICustomTypeDescriptor.GetDefaultEvent
        Return TypeDescriptor.GetDefaultEvent(Me, True)
    End Function
    Public Function GetDefaultProperty() As PropertyDescriptor Implements ICustomTypeDescriptor.GetDefaultProperty
        Return TypeDescriptor.GetDefaultProperty(Me, True)
    End Function
    Public Function GetEditor(ByVal editorBaseType As Type) As Object Implements ICustomTypeDescriptor.GetEditor
        Return TypeDescriptor.GetEditor(Me, editorBaseType, True)
    End Function
    Public Function GetEvents() As EventDescriptorCollection Implements ICustomTypeDescriptor.GetEvents
        Return TypeDescriptor.GetEvents(Me, True)
    End Function
    Public Function GetEvents(ByVal attributes() As Attribute) As EventDescriptorCollection Implements ICustomTypeDescriptor.GetEvents
        Return TypeDescriptor.GetEvents(Me, attributes, True)
    End Function
    ''' <summary>
    ''' Only the browsable properties, each wrapped in NewPropertyDescriptor for its localized name.
    ''' </summary>
    Public Function GetProperties() As PropertyDescriptorCollection Implements ICustomTypeDescriptor.GetProperties
        Dim lst As New ArrayList
        For Each pd As PropertyDescriptor In TypeDescriptor.GetProperties(Me, True)
            Dim np As New NewPropertyDescriptor(pd)
            If np.IsBrowsable Then lst.Add(np)
        Next
        Return New PropertyDescriptorCollection(CType(lst.ToArray(GetType(PropertyDescriptor)), PropertyDescriptor()))
    End Function
    Public Function GetProperties(ByVal attributes() As Attribute) As PropertyDescriptorCollection Implements ICustomTypeDescriptor.GetProperties
        Return GetProperties()
    End Function
    Public Function GetPropertyOwner(ByVal pd As PropertyDescriptor) As Object Implements ICustomTypeDescriptor.GetPropertyOwner
        Return Me
    End Function
#End Region
End Class

''' <summary>
''' Which shear flow the studs are designed for: the elastic one (V S / I) or the plastic one
''' (differences of the plastic compression and tension forces).
''' </summary>
<Serializable()> _
Public Structure StudActionsCalculationParams
    Public Elastic As Boolean
    Public Plastic As Boolean
End Structure

''' <summary>
''' Steel section shape. Only the I section is handled.
''' </summary>
Public Enum SectionType
    I = 0
End Enum

''' <summary>
''' Use of the slab on the deck; it sets the deflection limits (L/200 and L/250 for a roof, L/250
''' with L/300 or L/350 for a floor, the latter under sensitive partitions).
''' </summary>
Public Enum DeckType
    Roof = 0
    Floor = 1
    Floor_with_sensible_diaxoristika = 2
End Enum
