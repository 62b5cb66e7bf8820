' Holds the steel and concrete strength and stiffness values for a composite section, filled from
' grade strings passed to the constructor, and exposes them to component-model tooling through
' ICustomTypeDescriptor. Field initializers supply fixed constants (Ea, na, Ga, at and a starting
' fys) before the constructor body runs, and the constructor then overwrites the grade-dependent
' fields. GetProperties passes the reflected properties through NewPropertyDescriptor wrappers and
' keeps only those reporting IsBrowsable. The shared n function derives a stiffness ratio from two
' moduli and does not depend on any instance.
Imports System.ComponentModel
<System.Serializable(), TypeConverter(GetType(MaterialConverter))> _
Public Class Material
    Implements ICustomTypeDescriptor

    ''' <summary>
    ''' Each of the four grade strings is matched on its own, so one unrecognized grade does not
    ''' affect the others. An unmatched string leaves its fields at their initial values: 0 for fya,
    ''' fua, fyp, fup, fck, fctm and Ec, but 40 for fys. Steel yield values are the grade number
    ''' divided by ten, so "S355" gives fya 35.5 and fua 51.
    ''' </summary>
    Sub New(ByVal CompositeSteelQuality As String, ByVal DeckSteelQuality As String, ByVal ReinforcementSteelQuality As String, ByVal ConcreteQuality As String)
        Select Case CompositeSteelQuality
            Case "S235"
                fya = 23.5
                fua = 36
            Case "S275"
                fya = 27.5
                fua = 43
            Case "S355"
                fya = 35.5
                fua = 51
        End Select
        ' Deck steel uses the same three grades and figures as the composite steel above, but
        ' writes to fyp and fup instead.
        Select Case DeckSteelQuality
            Case "S235"
                fyp = 23.5
                fup = 36
            Case "S275"
                fyp = 27.5
                fup = 43
            Case "S355"
                fyp = 35.5
                fup = 51
        End Select
        ' Only yield strength is set for reinforcement; "S500" gives fys 50.
        Select Case ReinforcementSteelQuality
            Case "S220"
                fys = 22
            Case "S400"
                fys = 40
            Case "S500"
                fys = 50
        End Select
        ' Each concrete grade sets fck, fctm and Ec together, so the three always come from the
        ' same row; "C30" gives fck 3, fctm 0.29 and Ec 3200.
        Select Case ConcreteQuality
            Case "C12"
                fck = 1.2
                fctm = 0.16
                Ec = 2600
            Case "C16"
                fck = 1.6
                fctm = 0.19
                Ec = 2750
            Case "C20"
                fck = 2
                fctm = 0.22
                Ec = 2900
            Case "C25"
                fck = 2.5
                fctm = 0.26
                Ec = 3050
            Case "C30"
                fck = 3
                fctm = 0.29
                Ec = 3200
            Case "C35"
                fck = 3.5
                fctm = 0.32
                Ec = 3350
            Case "C40"
                fck = 4
                fctm = 0.35
                Ec = 3500
            Case "C45"
                fck = 4.5
                fctm = 0.38
                Ec = 3600
            Case "C50"
                fck = 5.0
                fctm = 0.41
                Ec = 3700
        End Select
    End Sub
  
    ''' <summary>
    ''' Fixed steel modulus, not changed by the constructor; it is the numerator of n.
    ''' </summary>
    Private vEa As Double = 21000
    <Browsable(True)> _
    Public Property Ea() As Double
        Get

            Return vEa
        End Get
        Set(ByVal Value As Double)

            vEa = Value
        End Set
    End Property

    Private vna As Double = 0.3
    <Browsable(True)> _
    Public Property na() As Double
        Get

            Return vna
        End Get
        Set(ByVal Value As Double)

            vna = Value
        End Set
    End Property

    ''' <summary>
    ''' With the defaults this equals Ea / (2 * (1 + na)), that is 21000 / 2.6, but it is stored
    ''' separately and is not recomputed when Ea or na change.
    ''' </summary>
    Private vGa As Double = 8076.92
    <Browsable(True)> _
    Public Property Ga() As Double
        Get

            Return vGa
        End Get
        Set(ByVal Value As Double)

            vGa = Value
        End Set
    End Property

    Private vat As Double = 0.00001
    <Browsable(True)> _
    Public Property at() As Double
        Get

            Return vat
        End Get
        Set(ByVal Value As Double)

            vat = Value
        End Set
    End Property

    ''' <summary>
    ''' No initializer, so this stays 0 unless a listed concrete grade matched or the setter is
    ''' called; n divides by this value.
    ''' </summary>
    Private vEc As Double
    <Browsable(True)> _
    Public Property Ec() As Double
        Get
            Return vEc

        End Get
        Set(ByVal Value As Double)
            vEc = Value

        End Set
    End Property

    Private vfya As Double
    <Browsable(True)> _
    Public Property fya() As Double
        Get
            Return vfya

        End Get
        Set(ByVal Value As Double)
            vfya = Value

        End Set
    End Property

    Private vfua As Double
    <Browsable(True)> _
    Public Property fua() As Double
        Get
            Return vfua

        End Get
        Set(ByVal Value As Double)
            vfua = Value

        End Set
    End Property

    Private vfyp As Double
    <Browsable(True)> _
    Public Property fyp() As Double
        Get
            Return vfyp

        End Get
        Set(ByVal Value As Double)
            vfyp = Value

        End Set
    End Property

    Private vfup As Double
    <Browsable(True)> _
    Public Property fup() As Double
        Get
            Return vfup

        End Get
        Set(ByVal Value As Double)
            vfup = Value

        End Set
    End Property

    ''' <summary>
    ''' Starts at 40, the same value as the "S400" case, and keeps it when the reinforcement grade
    ''' is not recognized.
    ''' </summary>
    Private vfys As Double = 40
    <Browsable(True)> _
    Public Property fys() As Double
        Get
            Return vfys

        End Get
        Set(ByVal Value As Double)
            vfys = Value

        End Set
    End Property

    Private vfck As Double
    <Browsable(True)> _
    Public Property fck() As Double
        Get
            Return vfck

        End Get
        Set(ByVal Value As Double)
            vfck = Value

        End Set
    End Property

    Private vfctm As Double
    <Browsable(True)> _
    Public Property fctm() As Double
        Get
            Return vfctm

        End Get
        Set(ByVal Value As Double)
            vfctm = Value

        End Set
    End Property
#Region "ICustomTypeDescriptor Members"
    ''' <summary>
    ''' Every delegating member here passes True for noCustomTypeDesc so TypeDescriptor reads the
    ''' class metadata directly instead of calling back into this descriptor, which would recurse.
    ''' </summary>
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
    ''' Reflected properties come back in TypeDescriptor order; each is wrapped and kept only if the
    ''' wrapper reports IsBrowsable, so that filter decides what component-model consumers can see.
    ''' </summary>
    Public Function GetProperties() As PropertyDescriptorCollection Implements ICustomTypeDescriptor.GetProperties

        Dim attrCollInOriginaOrdeSortableList As New System.Collections.ArrayList
        Dim pdc As PropertyDescriptorCollection = TypeDescriptor.GetProperties(Me, True)

        For Each pd As PropertyDescriptor In pdc
            Dim np As New NewPropertyDescriptor(pd)
            If np.IsBrowsable Then attrCollInOriginaOrdeSortableList.Add(np)
        Next

        ' When no property passes, the upper bound is -1 and the array is empty, giving an empty
        ' collection.
        Dim NewAtrCollArray(attrCollInOriginaOrdeSortableList.Count - 1) As NewPropertyDescriptor
        For t As Integer = 0 To attrCollInOriginaOrdeSortableList.Count - 1
            NewAtrCollArray(t) = CType(attrCollInOriginaOrdeSortableList(t), NewPropertyDescriptor)
        Next
        Dim Collection As New PropertyDescriptorCollection(NewAtrCollArray)

        Return Collection
    End Function
    ''' <summary>
    ''' Builds the same collection as the parameterless overload.
    ''' </summary>
    Public Function GetProperties(ByVal attributes() As Attribute) As PropertyDescriptorCollection Implements ICustomTypeDescriptor.GetProperties

        Dim attrCollInOriginaOrdeSortableList As New System.Collections.ArrayList
        Dim pdc As PropertyDescriptorCollection = TypeDescriptor.GetProperties(Me, True)

        For Each pd As PropertyDescriptor In pdc
            Dim np As New NewPropertyDescriptor(pd)
            If np.IsBrowsable Then attrCollInOriginaOrdeSortableList.Add(np)
        Next

        Dim NewAtrCollArray(attrCollInOriginaOrdeSortableList.Count - 1) As NewPropertyDescriptor
        For t As Integer = 0 To attrCollInOriginaOrdeSortableList.Count - 1
            NewAtrCollArray(t) = CType(attrCollInOriginaOrdeSortableList(t), NewPropertyDescriptor)
        Next
        Dim Collection As New PropertyDescriptorCollection(NewAtrCollArray)

        Return Collection
    End Function
    ''' <summary>
    ''' Every descriptor from GetProperties is read and written against this instance.
    ''' </summary>
    Public Function GetPropertyOwner(ByVal pd As PropertyDescriptor) As Object Implements ICustomTypeDescriptor.GetPropertyOwner
        Return Me
    End Function
#End Region

    ''' <summary>
    ''' Ratio of the two moduli, tripled for long-term loading. For example, Ea 21000 and Ec 3050
    ''' give about 6.89 short-term and 20.66 long-term. With Ec 0, Double division yields Infinity
    ''' rather than throwing.
    ''' </summary>
    Public Shared Function n(ByVal _LongTermLoading As Boolean, ByVal _Ea As Double, ByVal _Ec As Double) As Double
        Dim result As Double = _Ea / _Ec
        If _LongTermLoading = True Then Return 3 * result Else Return result
    End Function

End Class
