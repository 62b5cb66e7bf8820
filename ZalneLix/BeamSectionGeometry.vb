' Stores the dimensions of a steel beam section together with its deck data, and derives areas and
' second moments from them. The constructor copies every argument through the matching property
' and then calls SetData. SetData reads the stored dimensions and DeckSection and writes Av, Aa,
' Izz, Ia and dp. These results are stored rather than computed on read, so SetData must run again
' whenever a dimension changes. String wrapper properties turn booleans into localized Yes/No or
' slab-direction texts for display. The ICustomTypeDescriptor members give a property grid only
' those descriptors whose NewPropertyDescriptor wrapper reports IsBrowsable.
Option Strict On
Imports System.ComponentModel

<Serializable(), TypeConverter(GetType(BeamSectionConverter))> _
Public Class BeamSectionGeometry
    Implements ICustomTypeDescriptor

    ''' <summary>
    ''' d is added to DeckSection.zp in SetData to give dp. Ac and zc are not written anywhere in
    ''' this class.
    ''' </summary>
    Public d, Ac, zc As Double
    Public DeckSection As DeckSectionGeometry
    Public SlabDirectionParallelToSecBeam As Boolean
    ''' <summary>
    ''' While this is False, BeffFromUser reads as 0 whatever vBeffFromUser holds.
    ''' </summary>
    Private vOverrideBeff As Boolean
    ''' <summary>
    ''' Keeps this default until overwritten. The ReadOnly attribute on SteelSection only affects
    ''' the grid; code can still call the setter.
    ''' </summary>
    Private vSteelSection As String = "IPE 400"
    Private vbeff As Double
    Public dp As Double
    ''' <summary>
    ''' Every dimension and DeckSection are assigned before SetData runs, because SetData reads
    ''' them. Passing Nothing for _DeckSection makes SetData fail on DeckSection.zp. _a goes to
    ''' a_between_stiffeners. Iyy, As1 and As2 are not among the arguments and keep their default of
    ''' 0.
    ''' </summary>
    Public Sub New(ByVal _d As Double, ByVal _beff As Double, ByVal _bfo As Double, ByVal _tfo As Double, ByVal _bfu As Double, ByVal _tfu As Double, ByVal _tw As Double, ByVal _h As Double, ByVal _c As Double, ByVal _r As Double, ByVal _welded As Boolean, ByVal _a_welded As Double, ByVal _Type As SectionType, ByVal _zs1 As Double, ByVal _zs2 As Double, ByVal _As1_m As Double, ByVal _As2_m As Double, ByVal _d_reinf As Double, ByVal _BoxedWeb As Boolean, ByVal _StiffenedWeb As Boolean, ByVal _a As Double, ByVal _MetalDeck As Boolean, ByVal _DeckSection As DeckSectionGeometry, ByVal _SlabDirectionParallelToSecBeam As Boolean)

        d = _d : beff = _beff
        bfo = _bfo : tfo = _tfo
        bfu = _bfu : tfu = _tfu
        tw = _tw : h = _h : c = _c : r = _r : Welded = _welded : a_welded = _a_welded : Type = _Type
        zs1 = _zs1 : zs2 = _zs2 : As1_m = _As1_m : As2_m = _As2_m : d_reinf = _d_reinf
        BoxedWeb = _BoxedWeb : StiffenedWeb = _StiffenedWeb
        a_between_stiffeners = _a : DeckSection = _DeckSection
        SlabDirectionParallelToSecBeam = _SlabDirectionParallelToSecBeam
        SetData()
    End Sub
    ''' <summary>
    ''' Welded sections are treated as three plates; other sections add root-fillet area and use a
    ''' factored shear area. Izz is only recomputed in the welded branch, so for other sections it
    ''' keeps whatever was last assigned.
    ''' </summary>
    Public Sub SetData()

        Dim a As Double
        ' The local a is the web depth between the flanges and is unrelated to
        ' a_between_stiffeners. Example: h=40 and tfo=tfu=2 give a=36.
        a = h - tfo - tfu

        If Welded Then
            ' Clear web depth times web thickness. With a=36 and tw=1, Av=36.
            Av = a * tw
            Aa = tw * (h - tfo - tfu) + tfo * bfo + tfu * bfu
            ' Sums each flange's t·b³/12 and the web's a·tw³/12 about the vertical axis. For
            ' flanges 20×2, tw=1 and a=36: 2·(2·8000/12) + 36/12 ≈ 2669.67.
            Izz = tfo * bfo ^ 3 / 12 + tfu * bfu ^ 3 / 12 + tw ^ 3 * (h - tfo - tfu) / 12

        Else
            ' Uses the full height rather than the clear web depth: h=40 and tw=1 give Av=41.6.
            Av = 1.04 * h * tw
            ' (4 − π)·r² is the area of four root fillets, each a square of side r minus a quarter
            ' circle. With r=2 this adds about 3.43 to the 116 of the plain plates.
            Aa = tw * (h - tfo - tfu) + tfo * bfo + tfu * bfu + (4 - System.Math.PI) * r ^ 2
        End If
        Dim cs As Double
        ' cs comes from GetCenterOfMass_z for this instance. The Ia formula below treats cs as a
        ' distance from the outer face of the bfo/tfo flange, whose mid-thickness lies at tfo/2.
        cs = GetCenterOfMass_z(Me, False)
        ' Each flange contributes its area times the squared distance from cs to its
        ' mid-thickness. The web is split at cs into two rectangles, each taken as t·L³/3 about
        ' its end. Example: h=40, flanges 20×2, tw=1, cs=20 gives 2·40·19² + 2·18³/3 = 28880 +
        ' 3888 = 32768.
        Ia = bfo * tfo * (cs - tfo / 2) ^ 2 + tw * (cs - tfo) ^ 3 / 3 + tw * (h - cs - tfu) ^ 3 / 3 + bfu * tfu * (h - cs - tfu / 2) ^ 2
        ' Requires DeckSection to be set; a Nothing deck throws here.
        dp = DeckSection.zp + d
    End Sub

    ''' <summary>
    ''' Any text other than the localized SlabParallel string, including an empty one, sets the flag
    ''' to False.
    ''' </summary>
    <TypeConverter(GetType(SlabDirectionList)), Browsable(True)> Public Property SlabDirectionParallelToSecBeamBool() As String
        Get
            If SlabDirectionParallelToSecBeam Then Return rm.GetString("SlabParallel", language)
            Return rm.GetString("SlabPerpendicular", language)
        End Get
        Set(ByVal Value As String)
            If Value = rm.GetString("SlabParallel", language) Then
                SlabDirectionParallelToSecBeam = True
            Else
                SlabDirectionParallelToSecBeam = False
            End If
        End Set
    End Property
    <[ReadOnly](True), Browsable(True)> Public Property SteelSection() As String
        Get
            Return vSteelSection
        End Get
        Set(ByVal Value As String)
            vSteelSection = Value
        End Set
    End Property
    <Browsable(False)> Public Property beff() As Double
        Get
            Return vbeff
        End Get
        Set(ByVal Value As Double)
            vbeff = Value

        End Set
    End Property
    ''' <summary>
    ''' Any text other than the localized Yes turns the override off and also writes 0 into the
    ''' stored user width. Switching back on therefore does not restore the earlier value.
    ''' </summary>
    <TypeConverter(GetType(BooleanList)), Browsable(True)> Public Property OverrideBeff() As String
        Get
            If vOverrideBeff Then Return rm.GetString("Yes", language)
            Return rm.GetString("No", language)
        End Get
        Set(ByVal Value As String)
            If Value = rm.GetString("Yes", language) Then
                vOverrideBeff = True
            Else
                vOverrideBeff = False
                Me.BeffFromUser = 0
            End If
        End Set
    End Property
    Private vBeffFromUser As Double
    ''' <summary>
    ''' The setter stores the value even while the override is off, but the getter reports 0 until
    ''' OverrideBeff is set to Yes.
    ''' </summary>
    Public Property BeffFromUser() As Double
        Get
            If vOverrideBeff Then Return vBeffFromUser
            Return 0
        End Get
        Set(ByVal Value As Double)
            vBeffFromUser = Value

        End Set

    End Property

    ''' <summary>
    ''' This and the other raw dimensions are hidden from the grid. Changing them leaves Av, Aa, Izz
    ''' and Ia stale until SetData runs.
    ''' </summary>
    <Browsable(False)> Public Property bfo() As Double
        Get
            Return vbfo
        End Get
        Set(ByVal Value As Double)
            vbfo = Value

        End Set
    End Property
    <Browsable(False)> Public Property tfo() As Double
        Get
            Return vtfo
        End Get
        Set(ByVal Value As Double)
            vtfo = Value

        End Set
    End Property
    <Browsable(False)> Public Property bfu() As Double
        Get
            Return vbfu
        End Get
        Set(ByVal Value As Double)
            vbfu = Value

        End Set
    End Property
    <Browsable(False)> Public Property tfu() As Double
        Get
            Return vtfu
        End Get
        Set(ByVal Value As Double)
            vtfu = Value

        End Set
    End Property
    <Browsable(False)> Public Property tw() As Double
        Get
            Return vtw
        End Get
        Set(ByVal Value As Double)
            vtw = Value

        End Set
    End Property
    <Browsable(False)> Public Property h() As Double
        Get
            Return vh
        End Get
        Set(ByVal Value As Double)
            vh = Value

        End Set
    End Property
    <Browsable(False)> Public Property c() As Double
        Get
            Return vc
        End Get
        Set(ByVal Value As Double)
            vc = Value

        End Set
    End Property
    <Browsable(False)> Public Property r() As Double
        Get
            Return vr
        End Get
        Set(ByVal Value As Double)
            vr = Value

        End Set
    End Property
    ''' <summary>
    ''' Neither the constructor nor SetData writes this, so it stays 0 unless assigned directly.
    ''' </summary>
    <Browsable(False)> Public Property Iyy() As Double
        Get
            Return vIyy
        End Get
        Set(ByVal Value As Double)
            vIyy = Value

        End Set
    End Property
    <Browsable(False)> Public Property Izz() As Double
        Get
            Return vIzz
        End Get
        Set(ByVal Value As Double)
            vIzz = Value

        End Set
    End Property
    <Browsable(False)> Public Property Aa() As Double
        Get
            Return vAa
        End Get
        Set(ByVal Value As Double)
            vAa = Value

        End Set
    End Property
    <Browsable(False)> Public Property Ia() As Double
        Get
            Return vIa
        End Get
        Set(ByVal Value As Double)
            vIa = Value

        End Set
    End Property
    <Browsable(False)> Public Property a_welded() As Double
        Get
            Return va_welded
        End Get
        Set(ByVal Value As Double)
            va_welded = Value

        End Set
    End Property
    <Browsable(False)> Public Property zs1() As Double
        Get
            Return vzs1
        End Get
        Set(ByVal Value As Double)
            vzs1 = Value

        End Set
    End Property
    <Browsable(False)> Public Property zs2() As Double
        Get
            Return vzs2
        End Get
        Set(ByVal Value As Double)
            vzs2 = Value

        End Set
    End Property
    ''' <summary>
    ''' The constructor fills As1_m and As2_m, not this property or As2.
    ''' </summary>
    <Browsable(False)> Public Property As1() As Double
        Get
            Return vAs1
        End Get
        Set(ByVal Value As Double)
            vAs1 = Value

        End Set
    End Property
    <Browsable(False)> Public Property As2() As Double
        Get
            Return vAs2
        End Get
        Set(ByVal Value As Double)
            vAs2 = Value

        End Set
    End Property
    Private vAs1, vAs2 As Double

    <Browsable(False)> Public Property As2_m() As Double
        Get
            Return vAs2_m
        End Get
        Set(ByVal Value As Double)
            vAs2_m = Value

        End Set
    End Property
    <Browsable(False)> Public Property As1_m() As Double
        Get
            Return vAs1_m
        End Get
        Set(ByVal Value As Double)
            vAs1_m = Value

        End Set
    End Property
    <Browsable(True)> Public Property d_reinf() As Double
        Get
            Return vd_reinf
        End Get
        Set(ByVal Value As Double)
            vd_reinf = Value

        End Set
    End Property
    ''' <summary>
    ''' Filled from the constructor's _a argument; SetData does not read it.
    ''' </summary>
    <Browsable(True)> Public Property a_between_stiffeners() As Double
        Get
            Return va
        End Get
        Set(ByVal Value As Double)
            va = Value

        End Set
    End Property
    <Browsable(False)> Public Property Av() As Double
        Get
            Return vAv
        End Get
        Set(ByVal Value As Double)
            vAv = Value

        End Set
    End Property
    <Browsable(True)> Public Property Type() As SectionType
        Get
            Return vType
        End Get
        Set(ByVal Value As SectionType)
            vType = Value
        End Set
    End Property
    ''' <summary>
    ''' The trailing $ types the property as String. Any text other than the localized Yes sets
    ''' Welded to False. Changing Welded does not recompute the derived values by itself.
    ''' </summary>
    <TypeConverter(GetType(BooleanList)), Browsable(True)> Public Property WeldedBool$()
        Get
            If Welded Then Return rm.GetString("Yes", language)
            Return rm.GetString("No", language)
        End Get
        Set(ByVal Value As String)
            If Value = rm.GetString("Yes", language) Then
                Welded = True
            Else
                Welded = False

            End If
        End Set
    End Property
    <Browsable(False)> Public Property Welded() As Boolean
        Get
            Return vWelded
        End Get
        Set(ByVal Value As Boolean)
            vWelded = Value

        End Set
    End Property
    ''' <summary>
    ''' Maps BoxedWeb to and from the localized Yes/No; unmatched text gives False.
    ''' </summary>
    <TypeConverter(GetType(BooleanList)), Browsable(True)> Public Property BoxedWebBool$()
        Get
            If BoxedWeb Then Return rm.GetString("Yes", language)
            Return rm.GetString("No", language)
        End Get
        Set(ByVal Value As String)
            If Value = rm.GetString("Yes", language) Then
                BoxedWeb = True
            Else
                BoxedWeb = False

            End If
        End Set
    End Property
    <Browsable(False)> Public Property BoxedWeb() As Boolean
        Get
            Return vBoxedWeb
        End Get
        Set(ByVal Value As Boolean)
            vBoxedWeb = Value

        End Set
    End Property
    ''' <summary>
    ''' Maps StiffenedWeb to and from the localized Yes/No; unmatched text gives False.
    ''' </summary>
    <TypeConverter(GetType(BooleanList)), Browsable(True)> Public Property StiffenedWebBool$()
        Get
            If StiffenedWeb Then Return rm.GetString("Yes", language)
            Return rm.GetString("No", language)
        End Get
        Set(ByVal Value As String)
            If Value = rm.GetString("Yes", language) Then
                StiffenedWeb = True
            Else
                StiffenedWeb = False

            End If
        End Set
    End Property
    <Browsable(False)> Public Property StiffenedWeb() As Boolean
        Get
            Return vStiffenedWeb
        End Get
        Set(ByVal Value As Boolean)
            vStiffenedWeb = Value

        End Set
    End Property
    Private vWelded As Boolean
    Private va_welded As Double
    Private vBoxedWeb, vStiffenedWeb As Boolean

    Private vType As SectionType
    Private vAa, vIa As Double
    Private vbfo, vtfo, vbfu, vtfu, vtw, vh, vc, vr, vIyy, vIzz As Double
    Private vzs1, vzs2, vAs1_m, vAs2_m As Double
    Private vd_reinf As Double
    Private va As Double

    Private vAv As Double
    ''' <summary>
    ''' Every descriptor method here passes True as noCustomTypeDesc. Without that flag
    ''' TypeDescriptor would call back into these same methods and recurse without end.
    ''' </summary>
    Public Function GetAttributes() As System.ComponentModel.AttributeCollection _
    Implements System.ComponentModel.ICustomTypeDescriptor.GetAttributes
        Return TypeDescriptor.GetAttributes(Me, True)
    End Function

    Public Function GetClassName() As String _
    Implements System.ComponentModel.ICustomTypeDescriptor.GetClassName
        Return TypeDescriptor.GetClassName(Me, True)
    End Function

    Public Function GetComponentName() As String _
    Implements System.ComponentModel.ICustomTypeDescriptor.GetComponentName
        Return TypeDescriptor.GetComponentName(Me, True)
    End Function

    Public Function GetConverter() As System.ComponentModel.TypeConverter _
    Implements System.ComponentModel.ICustomTypeDescriptor.GetConverter
        Return TypeDescriptor.GetConverter(Me, True)
    End Function

    Public Function GetDefaultEvent() As System.ComponentModel.EventDescriptor _
    Implements System.ComponentModel.ICustomTypeDescriptor.GetDefaultEvent
        Return TypeDescriptor.GetDefaultEvent(Me, True)
    End Function

    Public Function GetDefaultProperty() As System.ComponentModel.PropertyDescriptor _
    Implements System.ComponentModel.ICustomTypeDescriptor.GetDefaultProperty
        Return TypeDescriptor.GetDefaultProperty(Me, True)
    End Function

    Public Function GetEditor(ByVal editorBaseType As System.Type) As Object _
    Implements System.ComponentModel.ICustomTypeDescriptor.GetEditor
        Return TypeDescriptor.GetEditor(Me, editorBaseType, True)
    End Function

    Public Function GetEvents() As System.ComponentModel.EventDescriptorCollection _
    Implements System.ComponentModel.ICustomTypeDescriptor.GetEvents
        Return TypeDescriptor.GetEvents(Me, True)
    End Function

    Public Function GetEvents(ByVal attributes() As System.Attribute) As System.ComponentModel.EventDescriptorCollection _
    Implements System.ComponentModel.ICustomTypeDescriptor.GetEvents
        Return TypeDescriptor.GetEvents(Me, attributes, True)
    End Function

    ''' <summary>
    ''' Reflects this instance's properties, wraps each in NewPropertyDescriptor, and keeps only
    ''' wrappers whose IsBrowsable is True.
    ''' </summary>
    Public Function GetProperties() As System.ComponentModel.PropertyDescriptorCollection _
    Implements System.ComponentModel.ICustomTypeDescriptor.GetProperties

        Dim props As PropertyDescriptorCollection = _
            TypeDescriptor.GetProperties(Me, True)

        Dim boundProps As New ArrayList

        Dim prop As PropertyDescriptor
        Dim newProp As NewPropertyDescriptor
        For Each prop In props
            newProp = New NewPropertyDescriptor(prop)
            If newProp.IsBrowsable = True Then
                boundProps.Add(newProp)
            End If
        Next prop

        ' Return the new collection.
        Dim i As Integer
        ' With nothing kept the upper bound is -1, which gives a zero-length array and an empty
        ' collection.
        Dim boundPropArray(boundProps.Count - 1) As NewPropertyDescriptor
        For i = 0 To boundProps.Count - 1
            boundPropArray(i) = CType(boundProps(i), NewPropertyDescriptor)
        Next
        Dim newProps As PropertyDescriptorCollection = _
            New PropertyDescriptorCollection(boundPropArray)
        Return newProps
    End Function

    ''' <summary>
    ''' The attributes argument is never read, so this returns the same set as the parameterless
    ''' overload.
    ''' </summary>
    Public Function GetProperties(ByVal attributes() As System.Attribute) As System.ComponentModel.PropertyDescriptorCollection _
    Implements System.ComponentModel.ICustomTypeDescriptor.GetProperties

        ' Create the original set of properties.
        Dim props As PropertyDescriptorCollection = _
            TypeDescriptor.GetProperties(Me, True)

        ' Create an array list to store the PropertyDescriptors
        ' that you want to keep in your collection.
        Dim boundProps As New ArrayList

        ' Enumerate each PropertyDescriptor in the original
        ' collection to find the PropertyDescriptors 
        ' that match the provided attribute array. 
        Dim prop As PropertyDescriptor
        Dim newProp As NewPropertyDescriptor
        For Each prop In props
            newProp = New NewPropertyDescriptor(prop)
            If newProp.IsBrowsable = True Then
                boundProps.Add(newProp)
            End If
        Next prop

        ' Create an array from the contents 
        ' of the ArrayList that stores
        ' the selected PropertyDescriptors.
        Dim i As Integer
        Dim boundPropArray(boundProps.Count - 1) As NewPropertyDescriptor
        For i = 0 To boundProps.Count - 1
            boundPropArray(i) = CType(boundProps(i), NewPropertyDescriptor)
        Next

        ' Create a new PropertyDescriptorCollection
        ' from the array of selected PropertyDescriptors.
        Dim newProps As PropertyDescriptorCollection = _
            New PropertyDescriptorCollection(boundPropArray)

        ' Return the new collection.
        Return newProps
    End Function

    ''' <summary>
    ''' Returning Me makes the grid read and write every property on this instance.
    ''' </summary>
    Public Function GetPropertyOwner(ByVal pd As System.ComponentModel.PropertyDescriptor) As Object _
    Implements System.ComponentModel.ICustomTypeDescriptor.GetPropertyOwner
        Return Me
    End Function

End Class
