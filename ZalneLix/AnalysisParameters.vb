' Holds analysis settings and exposes them to a property grid. Most fields have a hidden typed
' property for code and a browsable string property that maps the value to and from display text.
' That text is obtained with rm.GetString for the current language. Elastic analysis and stud
' placement use an override flag that picks between a forced value and Automatic, and the string
' setters update the flag and the value together. The ICustomTypeDescriptor members forward to
' TypeDescriptor with the custom-descriptor step skipped, and GetProperties lists only the
' browsable wrapped descriptors.
Option Strict On

Imports System.ComponentModel

''' <summary>
''' Serialization covers the backing fields; the browsable string properties keep no state of their
''' own and are rebuilt from those fields.
''' </summary>
<Serializable()> <TypeConverter(GetType(AnalysisParametersConverter))> Public Class AnalysisParameters
    Implements ICustomTypeDescriptor

    Public Shared Version As String = "v1.0"

    ''' <summary>
    ''' The forced elastic choice read by code; it has no initializer, so it starts False until the
    ''' constructor sets it.
    ''' </summary>
    Private vElasticAnalysis As Boolean
    Private vOverrideElasticAnalysis As Boolean = False
    ''' <summary>
    ''' Mirror of the elastic choice kept in step by the ElasticBool setter: True only after
    ''' choosing Yes, reset to False on No or Automatic.
    ''' </summary>
    Private _vElasticAnalysis As Boolean = False

    Private vOverrideStudPlacementParameters As Boolean = False
    ''' <summary>
    ''' Only the StudPlacementParameters setter assigns this, and the _StudPlacementParameters
    ''' display property reads and writes its Elastic and Plastic members.
    ''' </summary>
    Private _vStudPlacementParameters As StudActionsCalculationParams

    Private vReduceStudsNr As Boolean = True
    ''' <summary>
    ''' MaxStudRatio stores any value it is given, with no range check.
    ''' </summary>
    Private vMaxStudRatio As Double = 0.95

    ''' <summary>
    ''' Width in mm, matching the display strings, which offer only 0.3 and 0.5.
    ''' </summary>
    Private vMaximumCrackWidth As Double = 0.3

    ''' <summary>
    ''' Only the third argument is stored: it seeds ElasticAnalysis while the override flag stays
    ''' False, so the grid still shows Automatic.
    ''' </summary>
    Public Sub New(ByVal _LongTermLoading As Boolean, ByVal _a As Double, ByVal _ElasticAnalysis As Boolean)
        ElasticAnalysis = _ElasticAnalysis
    End Sub


    ''' <summary>
    ''' A three-way view over two flags: Yes and No force the analysis type, and Automatic means the
    ''' override is off.
    ''' </summary>
    <Browsable(True), TypeConverterAttribute(GetType(BoolList))> Public Property ElasticBool() As String
        Get
            ' Without the override, the stored ElasticAnalysis value is not shown, whatever it
            ' holds.
            If OverrideElasticAnalysis Then
                If Me.ElasticAnalysis = True Then
                    Return rm.GetString("Yes", language)
                Else
                    Return rm.GetString("No", language)
                End If
            Else
                Return rm.GetString("Automatic", language)
            End If
        End Get
        Set(ByVal Value As String)
            ' Cases are matched against localised strings at run time. Text in another language,
            ' or any other text, matches no case and leaves all three fields unchanged. Automatic
            ' clears the override but keeps ElasticAnalysis as it was, so readers must test
            ' OverrideElasticAnalysis first.
            Select Case Value
                Case rm.GetString("Yes", language)
                    Me.ElasticAnalysis = True
                    Me.OverrideElasticAnalysis = True
                    Me._ElasticAnalysis = True
                Case rm.GetString("No", language)
                    Me.ElasticAnalysis = False
                    Me.OverrideElasticAnalysis = True
                    Me._ElasticAnalysis = False
                Case rm.GetString("Automatic", language)
                    Me.OverrideElasticAnalysis = False
                    Me._ElasticAnalysis = False
            End Select
        End Set
    End Property

    <Browsable(False)> Public Property ElasticAnalysis() As Boolean
        Get
            Return vElasticAnalysis
        End Get
        Set(ByVal Value As Boolean)
            vElasticAnalysis = Value
        End Set
    End Property

    <Browsable(False)> Public Property OverrideElasticAnalysis() As Boolean
        Get
            Return vOverrideElasticAnalysis
        End Get
        Set(ByVal Value As Boolean)
            vOverrideElasticAnalysis = Value
        End Set
    End Property

    <Browsable(False), TypeConverterAttribute(GetType(BooleanList))> Public Property _ElasticAnalysisBool() As String
        Get
            If Me._ElasticAnalysis = True Then
                Return rm.GetString("Yes", language)
            Else
                Return rm.GetString("No", language)
            End If
        End Get
        Set(ByVal Value As String)
            ' Any text other than the localised Yes, including an empty string, sets False.
            If Value = rm.GetString("Yes", language) Then
                Me._ElasticAnalysis = True
            Else
                Me._ElasticAnalysis = False
            End If
        End Set
    End Property

    <Browsable(False)> Public Property _ElasticAnalysis() As Boolean
        Get
            Return _vElasticAnalysis
        End Get
        Set(ByVal Value As Boolean)
            _vElasticAnalysis = Value
        End Set
    End Property

    <Browsable(False)> Public Property OverrideStudPlacementParameters() As Boolean
        Get
            Return vOverrideStudPlacementParameters
        End Get
        Set(ByVal Value As Boolean)
            vOverrideStudPlacementParameters = Value
        End Set
    End Property

    <Browsable(False)> Public Property StudPlacementParameters() As StudActionsCalculationParams
        Get
            Return _vStudPlacementParameters
        End Get
        Set(ByVal Value As StudActionsCalculationParams)
            _vStudPlacementParameters = Value
        End Set
    End Property

    <Browsable(True), TypeConverterAttribute(GetType(StudPlacementList))> Public Property _StudPlacementParameters() As String
        Get
            ' Checks run in order: no override gives Automatic, then Elastic wins over Plastic if
            ' both are set, and an override with neither flag also reads back as Automatic.
            If Not Me.OverrideStudPlacementParameters Then
                Return rm.GetString("Automatic", language)
            End If
            If Me._vStudPlacementParameters.Elastic = True Then
                Return rm.GetString("ElasticBoolStud", language)
            End If
            If Me._vStudPlacementParameters.Plastic = True Then
                Return rm.GetString("PlasticBoolStud", language)
            End If
            Return rm.GetString("Automatic", language)
        End Get
        Set(ByVal Value As String)
            ' Choosing a method sets one flag and clears the other, so the getter reads back the
            ' same choice. Any other text only clears the override and leaves the Elastic and
            ' Plastic flags as they were.
            If Value = rm.GetString("ElasticBoolStud", language) Then
                Me.OverrideStudPlacementParameters = True
                Me._vStudPlacementParameters.Elastic = True
                Me._vStudPlacementParameters.Plastic = False
            ElseIf Value = rm.GetString("PlasticBoolStud", language) Then
                Me.OverrideStudPlacementParameters = True
                Me._vStudPlacementParameters.Elastic = False
                Me._vStudPlacementParameters.Plastic = True
            Else
                Me.OverrideStudPlacementParameters = False
            End If
        End Set
    End Property

    <Browsable(True), TypeConverterAttribute(GetType(BooleanList))> Public Property ReduceStudsNrBool() As String
        Get
            If vReduceStudsNr Then
                Return rm.GetString("Yes", language)
            Else
                Return rm.GetString("No", language)
            End If
        End Get
        Set(ByVal Value As String)
            ' Same mapping as _ElasticAnalysisBool: anything but the localised Yes turns reduction
            ' off.
            If Value = rm.GetString("Yes", language) Then
                vReduceStudsNr = True
            Else
                vReduceStudsNr = False
            End If
        End Set
    End Property

    <Browsable(False)> Public Property ReduceStudsNr() As Boolean
        Get
            Return vReduceStudsNr
        End Get
        Set(ByVal Value As Boolean)
            vReduceStudsNr = Value
        End Set
    End Property

    <Browsable(True)> Public Property MaxStudRatio() As Double
        Get
            Return vMaxStudRatio
        End Get
        Set(ByVal Value As Double)
            vMaxStudRatio = Value
        End Set
    End Property

    <Browsable(True), TypeConverterAttribute(GetType(MaximumCrackList))> Public Property MaximumCrackWidthStr() As String
        Get
            ' This is an exact Double comparison: only a stored 0.3 shows as 0.3 mm. Any other
            ' value, for example 0.4 set through MaximumCrackWidth, is shown as 0.5 mm.
            Select Case Me.MaximumCrackWidth
                Case 0.3
                    Return "0.3 mm"
                Case Else
                    Return "0.5 mm"
            End Select
        End Get
        Set(ByVal Value As String)
            ' Unknown text is ignored, leaving the previous width.
            Select Case Value
                Case "0.3 mm"
                    Me.MaximumCrackWidth = 0.3
                Case "0.5 mm"
                    Me.MaximumCrackWidth = 0.5
            End Select
        End Set
    End Property

    <Browsable(False)> Public Property MaximumCrackWidth() As Double
        Get
            Return Me.vMaximumCrackWidth
        End Get
        Set(ByVal Value As Double)
            Me.vMaximumCrackWidth = Value
        End Set
    End Property

    Function GetAttributes() As System.ComponentModel.AttributeCollection Implements System.ComponentModel.ICustomTypeDescriptor.GetAttributes
        ' Passing True skips this object's own ICustomTypeDescriptor, so the default reflected
        ' data is returned instead of calling back into these methods and recursing; the members
        ' below do the same.
        Return TypeDescriptor.GetAttributes(Me, True)
    End Function
    Function GetClassName() As String Implements System.ComponentModel.ICustomTypeDescriptor.GetClassName
        Return TypeDescriptor.GetClassName(Me, True)
    End Function
    Function GetComponentName() As String Implements System.ComponentModel.ICustomTypeDescriptor.GetComponentName
        Return TypeDescriptor.GetComponentName(Me, True)
    End Function
    Function GetConverter() As System.ComponentModel.TypeConverter Implements System.ComponentModel.ICustomTypeDescriptor.GetConverter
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
    Function GetProperties() As System.ComponentModel.PropertyDescriptorCollection Implements System.ComponentModel.ICustomTypeDescriptor.GetProperties
        Dim key As Integer
        Dim pdcProperties As PropertyDescriptorCollection

        Dim ThePD As PropertyDescriptor
        Dim pdNew() As NewPropertyDescriptor

        Dim collection As New ArrayList
        ' Reads the reflected properties with the custom descriptor skipped, to avoid recursion.
        ' Each one is then wrapped in NewPropertyDescriptor, and only those whose IsBrowsable is
        ' True are kept.
        pdcProperties = TypeDescriptor.GetProperties(Me, True)
        For Each ThePD In pdcProperties
            Dim pdProperty As New NewPropertyDescriptor(ThePD)
            If pdProperty.IsBrowsable Then
                collection.Add(pdProperty)
            End If
        Next

        ' With no browsable properties this is ReDim pdNew(-1), a valid empty array, so an empty
        ' collection is returned.
        ReDim pdNew(collection.Count - 1)

        For key = 0 To collection.Count - 1
            pdNew(key) = CType(collection(key), NewPropertyDescriptor)
        Next

        Dim pds As New PropertyDescriptorCollection(pdNew)
        Return pds

    End Function
    ''' <summary>
    ''' Builds exactly the same list as the parameterless overload; the attributes argument is not
    ''' consulted, so callers filtering by attribute get every browsable property.
    ''' </summary>
    Function GetProperties(ByVal attributes() As System.Attribute) As System.ComponentModel.PropertyDescriptorCollection Implements System.ComponentModel.ICustomTypeDescriptor.GetProperties
        Dim key As Integer
        Dim pdcProperties As PropertyDescriptorCollection

        Dim ThePD As PropertyDescriptor
        Dim pdNew() As NewPropertyDescriptor


        Dim collection As New ArrayList
        pdcProperties = TypeDescriptor.GetProperties(Me, True)
        For Each ThePD In pdcProperties
            Dim pdProperty As New NewPropertyDescriptor(ThePD)
            If pdProperty.IsBrowsable Then
                collection.Add(pdProperty)
            End If
        Next

        ReDim pdNew(collection.Count - 1)

        For key = 0 To collection.Count - 1
            pdNew(key) = CType(collection(key), NewPropertyDescriptor)
        Next

        Dim pds As New PropertyDescriptorCollection(pdNew)
        Return pds

    End Function
    Function GetPropertyOwner(ByVal pd As System.ComponentModel.PropertyDescriptor) As Object Implements System.ComponentModel.ICustomTypeDescriptor.GetPropertyOwner
        ' The grid reads and writes every listed property on this instance.
        Return Me
    End Function

End Class
