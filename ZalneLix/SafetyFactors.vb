' Holds four safety factors as plain Double properties with defaults and exposes them to a
' property grid through a hand-written ICustomTypeDescriptor. Most descriptor calls defer to
' TypeDescriptor with noCustomTypeDesc set to True, which reads the class's own attributes, so the
' TypeConverter attribute brings in SafetyFactorsConverter. GetProperties wraps each browsable
' property in NewPropertyDescriptor, which supplies localized names and descriptions, four-decimal
' display rounding and the shared read-only rules.
Imports System.ComponentModel
'*******************************************************
' Class: SafetyFactors
' <summary>SafetyFactors definitions
'</summary>


'******************************************************
<Serializable()> <ComponentModel.TypeConverterAttribute(GetType(SafetyFactorsConverter))> _
Public Class SafetyFactors
    Implements ComponentModel.ICustomTypeDescriptor
    ''' <summary>
    ''' These defaults apply to each new instance until a setter changes them. The setters store any
    ''' Double without checking its range.
    ''' </summary>
    Private vgama_c As Double = 1.5
    Private vgama_a As Double = 1.1
    Private vgama_s As Double = 1.15
    Private vgama_v As Double = 1.25

    'Safety factors for concrete
    <Browsable(True)> Public Property gama_c() As Double
        Get
            Return vgama_c
        End Get
        Set(ByVal Value As Double)
            vgama_c = Value
        End Set
    End Property

    <Browsable(True)> Public Property gama_a() As Double
        Get
            Return vgama_a
        End Get
        Set(ByVal Value As Double)
            vgama_a = Value
        End Set
    End Property

    <Browsable(True)> Public Property gama_s() As Double
        Get
            Return vgama_s
        End Get
        Set(ByVal Value As Double)
            vgama_s = Value
        End Set
    End Property

    'Safety factors for structure steel shear studs
    <Browsable(True)> Public Property gama_v() As Double
        Get
            Return vgama_v
        End Get
        Set(ByVal Value As Double)
            vgama_v = Value
        End Set
    End Property


#Region "TypeDescriptor implementation"
    Function GetAttributes() As System.ComponentModel.AttributeCollection Implements System.ComponentModel.ICustomTypeDescriptor.GetAttributes
        ' The True argument skips this class's own ICustomTypeDescriptor, so the call reads
        ' reflected metadata instead of calling back into these methods.
        Return TypeDescriptor.GetAttributes(Me, True)
    End Function

    Function GetClassName() As String Implements System.ComponentModel.ICustomTypeDescriptor.GetClassName
        Return TypeDescriptor.GetClassName(Me, True)
    End Function

    Function GetComponentName() As String Implements System.ComponentModel.ICustomTypeDescriptor.GetComponentName
        Return TypeDescriptor.GetComponentName(Me, True)
    End Function

    Function GetConverter() As System.ComponentModel.TypeConverter Implements System.ComponentModel.ICustomTypeDescriptor.GetConverter
        ' Resolves the TypeConverter attribute on the class, which gives SafetyFactorsConverter.
        Return TypeDescriptor.GetConverter(Me, True)
    End Function

    Function GetDefaultEvent() As System.ComponentModel.EventDescriptor Implements System.ComponentModel.ICustomTypeDescriptor.GetDefaultEvent
        Return TypeDescriptor.GetDefaultEvent(Me, True)
    End Function

    Function GetDefaultProperty() As System.ComponentModel.PropertyDescriptor Implements System.ComponentModel.ICustomTypeDescriptor.GetDefaultProperty
        Return TypeDescriptor.GetDefaultProperty(Me, True)
    End Function

    Function GetEditor(ByVal editorBaseType As System.Type) As Object Implements System.ComponentModel.ICustomTypeDescriptor.GetEditor
        Return TypeDescriptor.GetEditor(Me, editorBaseType, True)
    End Function

    Function GetEvents() As System.ComponentModel.EventDescriptorCollection Implements System.ComponentModel.ICustomTypeDescriptor.GetEvents
        Return TypeDescriptor.GetEvents(Me, True)
    End Function

    Function GetEvents(ByVal attributes() As System.Attribute) As System.ComponentModel.EventDescriptorCollection Implements System.ComponentModel.ICustomTypeDescriptor.GetEvents
        Return TypeDescriptor.GetEvents(Me, attributes, True)
    End Function

    ''' <summary>
    ''' Each reflected property becomes a NewPropertyDescriptor, and only browsable ones are kept.
    ''' All four factors are Browsable(True), so the grid gets four rows.
    ''' </summary>
    Function GetProperties() As System.ComponentModel.PropertyDescriptorCollection Implements System.ComponentModel.ICustomTypeDescriptor.GetProperties
        'Add a line of code to remove properties not displayed
        Dim oldprops As PropertyDescriptorCollection = TypeDescriptor.GetProperties(Me, True)
        Dim properties As New ArrayList
        Dim i As Integer
        For Each oldProp As PropertyDescriptor In oldprops
            Dim newprop As New NewPropertyDescriptor(oldProp)
            If newprop.IsBrowsable Then properties.Add(newprop)
        Next
        ' Copies the ArrayList into a typed array for the PropertyDescriptorCollection
        ' constructor. With no browsable properties the upper bound is -1 and the array is empty.
        Dim props(properties.Count - 1) As NewPropertyDescriptor
        For i = 0 To properties.Count - 1
            props(i) = properties(i)
        Next
        Dim newprops As New PropertyDescriptorCollection(props)
        Return newprops
    End Function

    ''' <summary>
    ''' Builds the same list as the parameterless overload, using the same lookup, wrapping and
    ''' filter.
    ''' </summary>
    Function GetProperties(ByVal attributes() As System.Attribute) As System.ComponentModel.PropertyDescriptorCollection Implements System.ComponentModel.ICustomTypeDescriptor.GetProperties
        Dim oldprops As PropertyDescriptorCollection = TypeDescriptor.GetProperties(Me, True)
        Dim properties As New ArrayList
        Dim i As Integer
        For Each oldProp As PropertyDescriptor In oldprops
            Dim newprop As New NewPropertyDescriptor(oldProp)
            If newprop.IsBrowsable Then properties.Add(newprop)
        Next
        Dim props(properties.Count - 1) As NewPropertyDescriptor
        For i = 0 To properties.Count - 1
            props(i) = properties(i)
        Next
        Dim newprops As New PropertyDescriptorCollection(props)
        Return newprops
    End Function

    Function GetPropertyOwner(ByVal pd As System.ComponentModel.PropertyDescriptor) As Object Implements System.ComponentModel.ICustomTypeDescriptor.GetPropertyOwner
        ' The grid reads and writes the described properties on this instance.
        Return Me
    End Function
#End Region


End Class
