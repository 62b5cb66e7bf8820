' Groups analysis parameters, safety factors and material into one serializable object for display
' in a property grid. The constructor stores the three objects as given, and each is exposed
' through a property carrying its own TypeConverter. The ICustomTypeDescriptor members forward to
' TypeDescriptor with the custom-descriptor lookup turned off. Both GetProperties overloads return
' only descriptors whose NewPropertyDescriptor wrapper reports IsBrowsable.
Option Strict On
Imports System.ComponentModel

<Serializable()> _
Public Class CompDesignPref
    Implements ICustomTypeDescriptor
    ''' <summary>
    ''' The TypeConverter attribute on this and the next two properties decides how each nested
    ''' settings object is converted for the grid.
    ''' </summary>
    <TypeConverter(GetType(AnalysisParametersConverter))> Public Property analysis() As AnalysisParameters
        Get
            Return vanalysis
        End Get
        Set(ByVal Value As AnalysisParameters)
            vanalysis = Value

        End Set
    End Property
    <TypeConverter(GetType(SafetyFactorsConverter))> Public Property sfact() As SafetyFactors
        Get
            Return vsfact
        End Get
        Set(ByVal Value As SafetyFactors)
            vsfact = Value

        End Set
    End Property
    <TypeConverter(GetType(MaterialConverter))> Public Property material() As Material
        Get
            Return vmaterial
        End Get
        Set(ByVal Value As Material)
            vmaterial = Value

        End Set
    End Property
    Private vanalysis As AnalysisParameters
    Private vsfact As SafetyFactors
    Private vmaterial As Material
    ''' <summary>
    ''' Stores the arguments without checks, so Nothing is accepted and simply held.
    ''' </summary>
    Sub New(ByVal analysisParams As AnalysisParameters, ByVal safetyFactors As SafetyFactors, ByVal mat As Material)
        Me.analysis = analysisParams : Me.sfact = safetyFactors : Me.material = mat
    End Sub

    ''' <summary>
    ''' Every descriptor method here passes True as its last argument so TypeDescriptor skips this
    ''' ICustomTypeDescriptor. Without it the call would come back into these same methods and
    ''' recurse without end.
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
    ''' wrappers whose IsBrowsable is True. None of the three properties carries a Browsable
    ''' attribute, so what survives depends on how the wrapper decides.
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
        ' When nothing is kept the upper bound is -1, producing an empty array and an empty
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
    ''' The attributes argument is never read, so any filter a caller passes has no effect. The
    ''' result matches the parameterless overload.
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
    ''' Returning Me makes this object the owner of every property the grid shows, including the
    ''' three nested ones.
    ''' </summary>
    Public Function GetPropertyOwner(ByVal pd As System.ComponentModel.PropertyDescriptor) As Object _
    Implements System.ComponentModel.ICustomTypeDescriptor.GetPropertyOwner
        Return Me
    End Function
End Class
