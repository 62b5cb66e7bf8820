' Holds slab section values and a composite-slab flag and exposes them to a property grid the same
' way SafetyFactors does. Descriptor calls defer to TypeDescriptor, and GetProperties wraps
' browsable properties in NewPropertyDescriptor. Only d is marked Browsable(True), so the grid
' shows one row, while the other properties stay available to code. CompositeSlabBool maps between
' the Boolean CompositeSlab and the localized Yes/No text that BooleanList offers, so
' Localization.rm must be set before it is read or written.
Imports System.ComponentModel
'*******************************************************
' Class: SlabSectionGeometry
' <summary>SlabSectionGeometry definitions
'</summary>


'*******************************************************
<Serializable()> <ComponentModel.TypeConverterAttribute(GetType(SlabSectionGeometryConverter))> _
Public Class SlabSectionGeometry
    Implements ComponentModel.ICustomTypeDescriptor
    ''' <summary>
    ''' Defaults for a new instance; the setters store any value without checks.
    ''' </summary>
    Private vd As Double = 7
    Private vAs1_m As Double = 2
    Private vAs2_m As Double = 5
    Private vzs1 As Double = 2
    Private vzs2 As Double = 8
    ''' <summary>
    ''' This is a public field, not a property, so TypeDescriptor does not list it and it never
    ''' appears in the grid.
    ''' </summary>
    Public StudsNrOnSteelSection As Integer

    ''' <summary>
    ''' Text view of CompositeSlab for the BooleanList drop-down. Browsable(False) keeps it out of
    ''' the grid rows.
    ''' </summary>
    <Browsable(False)> <ComponentModel.TypeConverterAttribute(GetType(BooleanList))> Public Property CompositeSlabBool() As String
        Get
            ' A new instance reads as the Yes text because vCompositeSlab starts as True.
            If CompositeSlab = True Then
                Return Localization.rm.GetString("Yes", Localization.language)
            Else
                Return Localization.rm.GetString("No", Localization.language)
            End If
        End Get
        Set(ByVal Value As String)
            ' Only an exact match with the current culture's Yes text sets True. No, an empty
            ' string, or Yes text from a culture that has since changed all give False.
            If Value = Localization.rm.GetString("Yes", Localization.language) Then
                CompositeSlab = True
            Else
                CompositeSlab = False
            End If
        End Set
    End Property

    Dim vCompositeSlab As Boolean = True
    <Browsable(False)> Public Property CompositeSlab() As Boolean
        Get
            Return vCompositeSlab
        End Get
        Set(ByVal Value As Boolean)
            vCompositeSlab = Value
        End Set
    End Property
    ''' <summary>
    ''' The only browsable property, so it is the one row the grid shows. Its name and description
    ''' come from the resource keys d and dD.
    ''' </summary>
    <Browsable(True)> Public Property d() As Double
        Get
            Return vd
        End Get
        Set(ByVal Value As Double)
            vd = Value
        End Set
    End Property
    ''' <summary>
    ''' zs1, zs2, As1_m and As2_m are marked Browsable(False), so the GetProperties filter drops
    ''' them and they are reached through code rather than the grid.
    ''' </summary>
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

    'Span 1 - Area of longitudinal reinforcement within effective width
    <Browsable(False)> Public Property As1_m() As Double
        Get
            Return vAs1_m
        End Get
        Set(ByVal Value As Double)
            vAs1_m = Value
        End Set
    End Property

    'Span 2 - Area of longitudinal reinforcement within effective width
    <Browsable(False)> Public Property As2_m() As Double
        Get
            Return vAs2_m
        End Get
        Set(ByVal Value As Double)
            vAs2_m = Value
        End Set
    End Property


#Region "TypeDescriptor implementation"
    Function GetAttributes() As System.ComponentModel.AttributeCollection Implements System.ComponentModel.ICustomTypeDescriptor.GetAttributes
        Return TypeDescriptor.GetAttributes(Me, True)
    End Function

    Function GetClassName() As String Implements System.ComponentModel.ICustomTypeDescriptor.GetClassName
        Return TypeDescriptor.GetClassName(Me, True)
    End Function

    Function GetComponentName() As String Implements System.ComponentModel.ICustomTypeDescriptor.GetComponentName
        Return TypeDescriptor.GetComponentName(Me, True)
    End Function

    Function GetConverter() As System.ComponentModel.TypeConverter Implements System.ComponentModel.ICustomTypeDescriptor.GetConverter
        ' Picks up the attribute on the class and returns SlabSectionGeometryConverter.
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
    ''' Wraps properties the same way as SafetyFactors.GetProperties. Here the IsBrowsable filter
    ''' keeps one descriptor, for d, out of the seven reflected properties.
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
        ' A typed array is needed for the collection constructor; one browsable property gives an
        ' upper bound of 0 and a single element.
        Dim props(properties.Count - 1) As NewPropertyDescriptor
        For i = 0 To properties.Count - 1
            props(i) = properties(i)
        Next
        Dim newprops As New PropertyDescriptorCollection(props)
        Return newprops
    End Function

    ''' <summary>
    ''' Produces the same single-row list as the parameterless overload.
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
        ' Returning this instance makes the grid apply reads and writes of d directly to it.
        Return Me
    End Function
#End Region


End Class
