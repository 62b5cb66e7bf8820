' Groups structural section data into three serializable classes that a property grid or any other
' TypeDescriptor-based editor can inspect. Decking pairs a deck profile with a slab, CompositeBeam
' pairs a beam section with a stud and a beam, and DeckSectionGeometry holds deck profile
' dimensions plus values derived from them. Each class implements ICustomTypeDescriptor by
' forwarding to TypeDescriptor for everything except properties. For properties it wraps every
' reflected descriptor in NewPropertyDescriptor and keeps only those reporting IsBrowsable.
' DeckSectionGeometry's derived values are filled by SetData, which the constructor calls but no
' property setter does, so callers that change a dimension must call SetData again.
Imports System.ComponentModel

''' <summary>
''' Binary serialization of a Decking also walks vdeck and vslab, so the referenced geometry types
''' must be serializable as well.
''' </summary>
<Serializable()> _
Public Class Decking
    Implements ICustomTypeDescriptor
    ''' <summary>
    ''' Backing fields for deck and slab. Nothing checks the values stored here, so either may be
    ''' Nothing.
    ''' </summary>
    Private vdeck As DeckSectionGeometry
    Private vslab As SlabSectionGeometry

    ''' <summary>
    ''' Stores through the public properties. Their setters only assign, so the effect is the same
    ''' as writing the fields.
    ''' </summary>
    Public Sub New(ByVal DeckSectionGeom As DeckSectionGeometry, ByVal SlabSectionGeom As SlabSectionGeometry)
        Me.deck = DeckSectionGeom
        Me.slab = SlabSectionGeom
    End Sub


    ''' <summary>
    ''' The named converter controls how the deck value is shown and expanded when this property is
    ''' edited. DeckSectionGeometry also carries the same converter on the class itself.
    ''' </summary>
    <TypeConverter(GetType(DeckSectionGeometryConverter))> _
    Public Property deck() As DeckSectionGeometry
        Get
            Return vdeck
        End Get
        Set(ByVal value As DeckSectionGeometry)
            vdeck = value
        End Set
    End Property

    <TypeConverter(GetType(SlabSectionGeometryConverter))> _
    Public Property slab() As SlabSectionGeometry
        Get
            Return vslab
        End Get
        Set(ByVal value As SlabSectionGeometry)
            vslab = value
        End Set
    End Property


    ''' <summary>
    ''' Passing True as the last argument makes TypeDescriptor ignore this object's own
    ''' ICustomTypeDescriptor methods, which keeps these forwarding calls from re-entering
    ''' themselves.
    ''' </summary>
    Public Function GetAttributes() As System.ComponentModel.AttributeCollection Implements ICustomTypeDescriptor.GetAttributes
        Return TypeDescriptor.GetAttributes(Me, True)
    End Function

    Public Function GetClassName() As String Implements ICustomTypeDescriptor.GetClassName
        Return TypeDescriptor.GetClassName(Me, True)
    End Function

    Public Function GetComponentName() As String Implements ICustomTypeDescriptor.GetComponentName
        Return TypeDescriptor.GetComponentName(Me, True)
    End Function

    Public Function GetConverter() As System.ComponentModel.TypeConverter Implements ICustomTypeDescriptor.GetConverter
        Return TypeDescriptor.GetConverter(Me, True)
    End Function

    Public Function GetDefaultEvent() As System.ComponentModel.EventDescriptor Implements ICustomTypeDescriptor.GetDefaultEvent
        Return TypeDescriptor.GetDefaultEvent(Me, True)
    End Function

    Public Function GetDefaultProperty() As System.ComponentModel.PropertyDescriptor Implements ICustomTypeDescriptor.GetDefaultProperty
        Return TypeDescriptor.GetDefaultProperty(Me, True)
    End Function

    Public Function GetEditor(ByVal editorBaseType As System.Type) As Object Implements ICustomTypeDescriptor.GetEditor
        Return TypeDescriptor.GetEditor(Me, editorBaseType, True)
    End Function

    Public Function GetEvents() As System.ComponentModel.EventDescriptorCollection Implements ICustomTypeDescriptor.GetEvents
        Return TypeDescriptor.GetEvents(Me, True)
    End Function

    Public Function GetEvents(ByVal attributes() As System.Attribute) As System.ComponentModel.EventDescriptorCollection Implements ICustomTypeDescriptor.GetEvents
        Return TypeDescriptor.GetEvents(Me, attributes, True)
    End Function

    ''' <summary>
    ''' Builds the property list an editor sees: every reflected public property of Decking, each
    ''' wrapped in a NewPropertyDescriptor, in the order TypeDescriptor returns them.
    ''' </summary>
    Public Function GetProperties() As System.ComponentModel.PropertyDescriptorCollection Implements ICustomTypeDescriptor.GetProperties
        Dim newcolar As ArrayList = New ArrayList()
        Dim orgcoll As PropertyDescriptorCollection = TypeDescriptor.GetProperties(Me, True)
        Dim newpd As NewPropertyDescriptor
        For Each oPropertyDescriptor As PropertyDescriptor In orgcoll
            newpd = New NewPropertyDescriptor(oPropertyDescriptor)
            ' Visibility is decided by the wrapper's IsBrowsable, not read directly from the
            ' reflected descriptor.
            If newpd.IsBrowsable Then newcolar.Add(newpd)
        Next
        ' VB array declarations give an upper bound, so Count - 1 yields exactly Count slots. With
        ' no browsable properties the bound is -1, the array is empty, and an empty collection is
        ' returned rather than an error.
        Dim newpropcoll(newcolar.Count - 1) As NewPropertyDescriptor
        For i As Integer = 0 To (newcolar.Count - 1)
            newpropcoll(i) = CType(newcolar(i), NewPropertyDescriptor)
        Next
        Dim newpropdesccoll As PropertyDescriptorCollection = New PropertyDescriptorCollection(newpropcoll)
        Return newpropdesccoll
    End Function

    ''' <summary>
    ''' The attributes argument is not consulted. The result is built exactly as in the
    ''' parameterless overload, from all reflected properties.
    ''' </summary>
    Public Function GetProperties(ByVal attributes() As System.Attribute) As System.ComponentModel.PropertyDescriptorCollection Implements ICustomTypeDescriptor.GetProperties
        Dim newcolar As ArrayList = New ArrayList()
        Dim orgcoll As PropertyDescriptorCollection = TypeDescriptor.GetProperties(Me, True)
        Dim newpd As NewPropertyDescriptor
        For Each oPropertyDescriptor As PropertyDescriptor In orgcoll
            newpd = New NewPropertyDescriptor(oPropertyDescriptor)
            If newpd.IsBrowsable Then newcolar.Add(newpd)
        Next
        Dim newpropcoll(newcolar.Count - 1) As NewPropertyDescriptor
        For i As Integer = 0 To (newcolar.Count - 1)
            newpropcoll(i) = CType(newcolar(i), NewPropertyDescriptor)
        Next
        Dim newpropdesccoll As PropertyDescriptorCollection = New PropertyDescriptorCollection(newpropcoll)

        Return newpropdesccoll
    End Function

    ''' <summary>
    ''' Returns this instance for every descriptor, so reading or writing any listed property acts
    ''' on this object.
    ''' </summary>
    Public Function GetPropertyOwner(ByVal pd As System.ComponentModel.PropertyDescriptor) As Object Implements ICustomTypeDescriptor.GetPropertyOwner
        Return Me
    End Function

End Class

''' <summary>
''' Follows the same descriptor pattern as Decking, exposing the beam section, stud and beam as
''' expandable properties.
''' </summary>
<Serializable()> _
Public Class CompositeBeam
    Implements ICustomTypeDescriptor
    ''' <summary>
    ''' Backing fields, filled by the constructor without checks, so Nothing is accepted.
    ''' </summary>
    Private vBeamSectionGeometry As BeamSectionGeometry
    Private vStud As Stud
    Private vBeam As Beam

    Public Sub New(beamSectionGeom As BeamSectionGeometry, studArg As Stud, beamArg As Beam)
        Me.BeamSectionGeometry = beamSectionGeom
        Me.Stud = studArg
        Me.Beam = beamArg
    End Sub

    ''' <summary>
    ''' Each of the three properties names its own converter, which decides how that part is
    ''' displayed and expanded in an editor.
    ''' </summary>
    <TypeConverter(GetType(BeamSectionConverter))> _
    Public Property BeamSectionGeometry() As BeamSectionGeometry
        Get
            Return vBeamSectionGeometry
        End Get
        Set(ByVal value As BeamSectionGeometry)
            vBeamSectionGeometry = value
        End Set
    End Property

    <TypeConverter(GetType(CompStudConverter))> _
    Public Property Stud() As Stud
        Get
            Return vStud
        End Get
        Set(ByVal value As Stud)
            vStud = value
        End Set
    End Property

    <TypeConverter(GetType(CompBeamConverter))> _
    Public Property Beam() As Beam
        Get
            Return vBeam
        End Get
        Set(ByVal value As Beam)
            vBeam = value
        End Set
    End Property


    ''' <summary>
    ''' True again bypasses this class's own descriptor methods, so the forwarding cannot recurse.
    ''' </summary>
    Public Function GetAttributes() As System.ComponentModel.AttributeCollection Implements ICustomTypeDescriptor.GetAttributes
        Return TypeDescriptor.GetAttributes(Me, True)
    End Function

    Public Function GetClassName() As String Implements ICustomTypeDescriptor.GetClassName
        Return TypeDescriptor.GetClassName(Me, True)
    End Function

    Public Function GetComponentName() As String Implements ICustomTypeDescriptor.GetComponentName
        Return TypeDescriptor.GetComponentName(Me, True)
    End Function

    Public Function GetConverter() As System.ComponentModel.TypeConverter Implements ICustomTypeDescriptor.GetConverter
        Return TypeDescriptor.GetConverter(Me, True)
    End Function

    Public Function GetDefaultEvent() As System.ComponentModel.EventDescriptor Implements ICustomTypeDescriptor.GetDefaultEvent
        Return TypeDescriptor.GetDefaultEvent(Me, True)
    End Function

    Public Function GetDefaultProperty() As System.ComponentModel.PropertyDescriptor Implements ICustomTypeDescriptor.GetDefaultProperty
        Return TypeDescriptor.GetDefaultProperty(Me, True)
    End Function

    Public Function GetEditor(ByVal editorBaseType As System.Type) As Object Implements ICustomTypeDescriptor.GetEditor
        Return TypeDescriptor.GetEditor(Me, editorBaseType, True)
    End Function

    Public Function GetEvents() As System.ComponentModel.EventDescriptorCollection Implements ICustomTypeDescriptor.GetEvents
        Return TypeDescriptor.GetEvents(Me, True)
    End Function

    Public Function GetEvents(ByVal attributes() As System.Attribute) As System.ComponentModel.EventDescriptorCollection Implements ICustomTypeDescriptor.GetEvents
        Return TypeDescriptor.GetEvents(Me, attributes, True)
    End Function

    ''' <summary>
    ''' Lists BeamSectionGeometry, Stud and Beam through NewPropertyDescriptor wrappers and drops
    ''' any whose IsBrowsable is False. An empty result gives an array with upper bound -1 and an
    ''' empty collection.
    ''' </summary>
    Public Function GetProperties() As System.ComponentModel.PropertyDescriptorCollection Implements ICustomTypeDescriptor.GetProperties
        Dim newcolar As ArrayList = New ArrayList()
        Dim orgcoll As PropertyDescriptorCollection = TypeDescriptor.GetProperties(Me, True)
        Dim newpd As NewPropertyDescriptor
        For Each oPropertyDescriptor As PropertyDescriptor In orgcoll
            newpd = New NewPropertyDescriptor(oPropertyDescriptor)
            If newpd.IsBrowsable Then newcolar.Add(newpd)
        Next
        Dim newpropcoll(newcolar.Count - 1) As NewPropertyDescriptor
        For i As Integer = 0 To (newcolar.Count - 1)
            newpropcoll(i) = CType(newcolar(i), NewPropertyDescriptor)
        Next
        Dim newpropdesccoll As PropertyDescriptorCollection = New PropertyDescriptorCollection(newpropcoll)
        Return newpropdesccoll
    End Function

    ''' <summary>
    ''' Ignores the attributes filter and returns the same set as the parameterless overload.
    ''' </summary>
    Public Function GetProperties(ByVal attributes() As System.Attribute) As System.ComponentModel.PropertyDescriptorCollection Implements ICustomTypeDescriptor.GetProperties
        Dim newcolar As ArrayList = New ArrayList()
        Dim orgcoll As PropertyDescriptorCollection = TypeDescriptor.GetProperties(Me, True)
        Dim newpd As NewPropertyDescriptor
        For Each oPropertyDescriptor As PropertyDescriptor In orgcoll
            newpd = New NewPropertyDescriptor(oPropertyDescriptor)
            If newpd.IsBrowsable Then newcolar.Add(newpd)
        Next
        Dim newpropcoll(newcolar.Count - 1) As NewPropertyDescriptor
        For i As Integer = 0 To (newcolar.Count - 1)
            newpropcoll(i) = CType(newcolar(i), NewPropertyDescriptor)
        Next
        Dim newpropdesccoll As PropertyDescriptorCollection = New PropertyDescriptorCollection(newpropcoll)

        Return newpropdesccoll
    End Function

    ''' <summary>
    ''' Every descriptor is bound to this CompositeBeam instance.
    ''' </summary>
    Public Function GetPropertyOwner(ByVal pd As System.ComponentModel.PropertyDescriptor) As Object Implements ICustomTypeDescriptor.GetPropertyOwner
        Return Me
    End Function


End Class

''' <summary>
''' The class-level converter applies wherever a DeckSectionGeometry value is edited, not only
''' through Decking.deck.
''' </summary>
<Serializable()> _
<TypeConverter(GetType(DeckSectionGeometryConverter))> _
Public Class DeckSectionGeometry
    Implements ICustomTypeDescriptor

    ''' <summary>
    ''' Stores the six inputs first, then calls SetData, because ba, Ap, phi and zp are computed
    ''' from them and would otherwise stay zero.
    ''' </summary>
    Public Sub New(ByVal _bo As Double, ByVal _bf As Double, ByVal _bb As Double, ByVal _hp As Double, ByVal _t As Double, ByVal _type As DeckType)
        Me.bo = _bo
        Me.bf = _bf
        Me.bb = _bb
        Me.hp = _hp
        Me.t = _t
        Me.Type = _type
        SetData()
    End Sub

    ''' <summary>
    ''' Derives ba, Ap, phi and zp from bo, bf, bb, hp and t. Order matters: Ap uses ba, and zp uses
    ''' both phi and Ap. Worked example: bo=100, bf=80, bb=40, hp=40, t=1 gives ba=20, Ap≈133.33,
    ''' phi≈0.9273 and zp≈27.0.
    ''' </summary>
    Public Sub SetData()
        ' With the example values, 80 + 40 - 100 = 20. The result is negative when bf + bb is less
        ' than bo.
        Me.ba = Me.bf + Me.bb - Me.bo
        ' Counts the sloped side length Sqrt(((bo-bb)/2)^2 + hp^2) twice, adds ba and bb,
        ' multiplies by t and 100, and divides by ba + bo, since the bb terms cancel. Example:
        ' side 50, numerator (100 + 20 + 40) * 1 * 100 = 16000, divisor 120, so Ap ≈ 133.33. A
        ' divisor of zero gives infinity or NaN, not an exception.
        Me.Ap = (2 * Math.Sqrt(((Me.bo - Me.bb) / 2) ^ 2 + (Me.hp) ^ 2) + Me.ba + Me.bb) * Me.t * 100 / (Me.ba + Me.bb + Me.bo - Me.bb)
        ' Gives phi in radians: Atan(40 / 30) ≈ 0.9273, whose Sin is 0.8. When bo equals bb the
        ' Double division gives infinity for positive hp, so phi becomes π/2 and Sin(phi) becomes
        ' 1.
        Me.phi = Math.Atan(Me.hp / ((Me.bo - Me.bb) / 2))
        ' Example: (1600 * (1 / 0.8) / 2 + 20 * 1 * 40) / (133.33 / 2) = (1000 + 800) / 66.67 ≈
        ' 27.0. An hp of zero makes phi and Sin(phi) zero, so 0 times infinity yields NaN.
        Me.zp = (Me.hp ^ 2 * (Me.t / Math.Sin(Me.phi)) / 2 + Me.bb / 2 * Me.t * Me.hp) / (Me.Ap / 2)
    End Sub

    ''' <summary>
    ''' Input dimension. Changing it through this setter does not refresh ba, Ap, phi or zp until
    ''' SetData runs.
    ''' </summary>
    Private vbo As Double
    <Browsable(True)> _
    Public Property bo() As Double
        Get
            Return vbo
        End Get
        Set(ByVal value As Double)
            vbo = value
        End Set
    End Property

    Private vbf As Double
    <Browsable(True)> _
    Public Property bf() As Double
        Get
            Return vbf
        End Get
        Set(ByVal value As Double)
            vbf = value
        End Set
    End Property

    Private vbb As Double
    <Browsable(True)> _
    Public Property bb() As Double
        Get
            Return vbb
        End Get
        Set(ByVal value As Double)
            vbb = value
        End Set
    End Property

    Private vhp As Double
    <Browsable(True)> _
    Public Property hp() As Double
        Get
            Return vhp
        End Get
        Set(ByVal value As Double)
            vhp = value
        End Set
    End Property

    ''' <summary>
    ''' Settable and browsable, but SetData overwrites any value put here with bf + bb - bo.
    ''' </summary>
    Private vba As Double
    <Browsable(True)> _
    Public Property ba() As Double
        Get
            Return vba
        End Get
        Set(ByVal value As Double)
            vba = value
        End Set
    End Property

    ''' <summary>
    ''' Also overwritten by SetData, so edits made directly to Ap last only until the next
    ''' recomputation.
    ''' </summary>
    Private vAp As Double
    <Browsable(True)> _
    Public Property Ap() As Double
        Get
            Return vAp
        End Get
        Set(ByVal value As Double)
            vAp = value
        End Set
    End Property

    Private vt As Double
    <Browsable(True)> _
    Public Property t() As Double
        Get
            Return vt
        End Get
        Set(ByVal value As Double)
            vt = value
        End Set
    End Property

    ''' <summary>
    ''' Public fields, not properties, so TypeDescriptor reflection does not list them and an editor
    ''' does not show them. They change only through SetData or direct assignment.
    ''' </summary>
    Public zp As Double
    Public phi As Double

    ''' <summary>
    ''' Public field backing Type. As a field it never appears in GetProperties.
    ''' </summary>
    Public vType As DeckType
    ''' <summary>
    ''' Exposes Type as text for editing, using the converter named here and the texts looked up
    ''' under the keys "Floor", "FloorSensitive" and "Roof".
    ''' </summary>
    <TypeConverter(GetType(DeckTypeConverter))> _
    Public Property TypeStr() As String
        Get
            ' Only the first two enum cases are matched explicitly. Any other value, Roof
            ' included, returns the text looked up under "Roof".
            Select Case Me.Type
                Case DeckType.Floor
                    Return rm.GetString("Floor", language)
                Case DeckType.Floor_with_sensible_diaxoristika
                    Return rm.GetString("FloorSensitive", language)
                Case Else
                    Return rm.GetString("Roof", language)
            End Select
        End Get
        Set(ByVal value As String)
            ' Compares the incoming string for an exact match with each looked-up text in turn,
            ' using the current language value. A string matching none of them leaves Type
            ' unchanged and raises no error.
            Select Case value
                Case rm.GetString("Floor", language)
                    Me.Type = DeckType.Floor
                Case rm.GetString("FloorSensitive", language)
                    Me.Type = DeckType.Floor_with_sensible_diaxoristika
                Case rm.GetString("Roof", language)
                    Me.Type = DeckType.Roof
            End Select
        End Set
    End Property

    ''' <summary>
    ''' Marked Browsable(False), leaving TypeStr as the listed way to read and set the deck type.
    ''' </summary>
    <Browsable(False)> _
    Public Property Type() As DeckType
        Get
            Return Me.vType
        End Get
        Set(ByVal value As DeckType)
            Me.vType = value
        End Set
    End Property

    ''' <summary>
    ''' Forwarding with True bypasses this class's own descriptor methods, which avoids recursion.
    ''' </summary>
    Public Function GetAttributes() As System.ComponentModel.AttributeCollection Implements ICustomTypeDescriptor.GetAttributes
        Return TypeDescriptor.GetAttributes(Me, True)
    End Function

    Public Function GetClassName() As String Implements ICustomTypeDescriptor.GetClassName
        Return TypeDescriptor.GetClassName(Me, True)
    End Function

    Public Function GetComponentName() As String Implements ICustomTypeDescriptor.GetComponentName
        Return TypeDescriptor.GetComponentName(Me, True)
    End Function

    Public Function GetConverter() As System.ComponentModel.TypeConverter Implements ICustomTypeDescriptor.GetConverter
        Return TypeDescriptor.GetConverter(Me, True)
    End Function

    Public Function GetDefaultEvent() As System.ComponentModel.EventDescriptor Implements ICustomTypeDescriptor.GetDefaultEvent
        Return TypeDescriptor.GetDefaultEvent(Me, True)
    End Function

    Public Function GetDefaultProperty() As System.ComponentModel.PropertyDescriptor Implements ICustomTypeDescriptor.GetDefaultProperty
        Return TypeDescriptor.GetDefaultProperty(Me, True)
    End Function

    Public Function GetEditor(ByVal editorBaseType As System.Type) As Object Implements ICustomTypeDescriptor.GetEditor
        Return TypeDescriptor.GetEditor(Me, editorBaseType, True)
    End Function

    Public Function GetEvents() As System.ComponentModel.EventDescriptorCollection Implements ICustomTypeDescriptor.GetEvents
        Return TypeDescriptor.GetEvents(Me, True)
    End Function

    Public Function GetEvents(ByVal attributes() As System.Attribute) As System.ComponentModel.EventDescriptorCollection Implements ICustomTypeDescriptor.GetEvents
        Return TypeDescriptor.GetEvents(Me, attributes, True)
    End Function

    ''' <summary>
    ''' Reflects the public properties of this class and wraps each one. The candidates are bo, bf,
    ''' bb, hp, ba, Ap, t, TypeStr and Type, and IsBrowsable filters them. The fields zp, phi and
    ''' vType are never candidates.
    ''' </summary>
    Public Function GetProperties() As System.ComponentModel.PropertyDescriptorCollection Implements ICustomTypeDescriptor.GetProperties
        Dim newcolar As ArrayList = New ArrayList()
        Dim orgcoll As PropertyDescriptorCollection = TypeDescriptor.GetProperties(Me, True)
        Dim newpd As NewPropertyDescriptor
        For Each oPropertyDescriptor As PropertyDescriptor In orgcoll
            newpd = New NewPropertyDescriptor(oPropertyDescriptor)
            If newpd.IsBrowsable Then newcolar.Add(newpd)
        Next
        Dim newpropcoll(newcolar.Count - 1) As NewPropertyDescriptor
        For i As Integer = 0 To (newcolar.Count - 1)
            newpropcoll(i) = CType(newcolar(i), NewPropertyDescriptor)
        Next
        Dim newpropdesccoll As PropertyDescriptorCollection = New PropertyDescriptorCollection(newpropcoll)
        Return newpropdesccoll
    End Function

    ''' <summary>
    ''' The attributes argument is unused, so this returns the same list as the parameterless
    ''' overload.
    ''' </summary>
    Public Function GetProperties(ByVal attributes() As System.Attribute) As System.ComponentModel.PropertyDescriptorCollection Implements ICustomTypeDescriptor.GetProperties
        Dim newcolar As ArrayList = New ArrayList()
        Dim orgcoll As PropertyDescriptorCollection = TypeDescriptor.GetProperties(Me, True)
        Dim newpd As NewPropertyDescriptor
        For Each oPropertyDescriptor As PropertyDescriptor In orgcoll
            newpd = New NewPropertyDescriptor(oPropertyDescriptor)
            If newpd.IsBrowsable Then newcolar.Add(newpd)
        Next
        Dim newpropcoll(newcolar.Count - 1) As NewPropertyDescriptor
        For i As Integer = 0 To (newcolar.Count - 1)
            newpropcoll(i) = CType(newcolar(i), NewPropertyDescriptor)
        Next
        Dim newpropdesccoll As PropertyDescriptorCollection = New PropertyDescriptorCollection(newpropcoll)

        Return newpropdesccoll
    End Function

    ''' <summary>
    ''' Property reads and writes made through the returned descriptors target this instance.
    ''' </summary>
    Public Function GetPropertyOwner(ByVal pd As System.ComponentModel.PropertyDescriptor) As Object Implements ICustomTypeDescriptor.GetPropertyOwner
        Return Me
    End Function
End Class
