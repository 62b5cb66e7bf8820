' Supplies what the Properties Window needs to show the design objects in the user's language. It
' holds a shared resource manager and culture, drop-down string converters whose choices are read
' from those resources, and a property descriptor wrapper that localizes names and descriptions
' and controls display rounding and read-only state. It also has expandable converters that show a
' nested object as a collapsed "(...)" row. The data classes wrap their properties in
' NewPropertyDescriptor and name one of these converters in a TypeConverter attribute.
' Localization.rm must be assigned first, because every list, name and description calls its
' GetString.
Imports System.ComponentModel
''' <summary>
''' Class provides the localization of text for the multilanguage application
''' </summary>
Public Class Localization
    ''' <summary>
    ''' Shared by every converter and descriptor below. Each one calls GetString on it without a
    ''' null check, so it must be assigned before a property grid first shows an object.
    ''' </summary>
    Public Shared rm As System.Resources.ResourceManager
    ''' <summary>
    ''' Culture passed to every GetString call here. The list converters overwrite it with the
    ''' current UI culture each time a list opens, so DisplayName and Description use whichever
    ''' culture was stored last.
    ''' </summary>
    Public Shared language As Globalization.CultureInfo
End Class

''' <summary>
''' Custom type converter - a string will be displayed in the Properties Window
''' With List selection.
''' </summary>
Public Class LongTermList
    Inherits StringConverter
    ''' <summary>
    ''' Rebuilt on every GetStandardValues call; it only holds the array most recently handed to the
    ''' grid.
    ''' </summary>
    Dim Term As String()
    Overrides Function GetStandardValuesSupported(ByVal context As _
       ComponentModel.ITypeDescriptorContext) As Boolean
        ' Returning True makes the grid show a drop-down for any property that uses this
        ' converter.
        Return True
    End Function
    Overrides Function GetStandardValues(ByVal context As _
       ComponentModel.ITypeDescriptorContext) As StandardValuesCollection
        ' The culture is read at call time, so a UI culture change shows up the next time the list
        ' opens. It also updates the shared culture used by the descriptors.
        Localization.language = Threading.Thread.CurrentThread.CurrentUICulture
        ' Two choices, in this order, looked up by resource key; a missing key gives Nothing for
        ' that entry.
        Term = New String() {Localization.rm.GetString("LongTerm", Localization.language), Localization.rm.GetString("ShortTerm", Localization.language)}
        Return New StandardValuesCollection(Term)
    End Function
    Overrides Function GetStandardValuesExclusive(ByVal context As ComponentModel.ITypeDescriptorContext) As Boolean
        ' An exclusive list limits grid input to these entries, so a value picked in the grid is
        ' one of the localized strings and code comparing against them can match exactly.
        Return True
    End Function
End Class

''' <summary>
''' Custom type converter - a string will be displayed in the Properties Window
''' With List selection.
''' </summary>
Public Class SlabDirectionList
    Inherits StringConverter
    Dim Slab As String()
    Overrides Function GetStandardValuesSupported(ByVal context As _
       ComponentModel.ITypeDescriptorContext) As Boolean
        Return True
    End Function
    Overrides Function GetStandardValues(ByVal context As _
       ComponentModel.ITypeDescriptorContext) As StandardValuesCollection
        Localization.language = Threading.Thread.CurrentThread.CurrentUICulture
        ' Same pattern as LongTermList, using the parallel and perpendicular slab direction keys.
        Slab = New String() {Localization.rm.GetString("SlabParallel", Localization.language), Localization.rm.GetString("SlabPerpendicular", Localization.language)}
        Return New StandardValuesCollection(Slab)
    End Function
    Overrides Function GetStandardValuesExclusive(ByVal context As ComponentModel.ITypeDescriptorContext) As Boolean
        Return True
    End Function
End Class

''' <summary>
''' Custom type converter - a string will be displayed in the Properties Window
''' With List selection - Stud Placement list
''' </summary>
Public Class StudPlacementList
    Inherits StringConverter
    Dim stud As String()
    Overrides Function GetStandardValuesSupported(ByVal context As _
       ComponentModel.ITypeDescriptorContext) As Boolean
        Return True
    End Function
    Overrides Function GetStandardValues(ByVal context As _
       ComponentModel.ITypeDescriptorContext) As StandardValuesCollection
        Localization.language = Threading.Thread.CurrentThread.CurrentUICulture
        ' Three choices. The Automatic key is also used by BoolList, so both lists show the same
        ' translated text for it.
        stud = New String() {Localization.rm.GetString("ElasticBoolStud", Localization.language), Localization.rm.GetString("PlasticBoolStud", Localization.language), _
                             Localization.rm.GetString("Automatic", Localization.language)}
        Return New StandardValuesCollection(stud)
    End Function
    Overrides Function GetStandardValuesExclusive(ByVal context As ComponentModel.ITypeDescriptorContext) As Boolean
        Return True
    End Function

End Class

''' <summary>
''' Custom property descriptor that allows adding localization functionality
''' </summary>
<Serializable()> _
Public Class NewPropertyDescriptor
    Inherits ComponentModel.PropertyDescriptor
    ''' <summary>
    ''' Shared across all instances. Setting it makes every wrapped property read-only at once,
    ''' except the names handled specially in IsReadOnly.
    ''' </summary>
    Public Shared PropIsReadOnly As Boolean
    ''' <summary>
    ''' The wrapped descriptor. Reads, writes, resets and serialization checks are all forwarded to
    ''' it.
    ''' </summary>
    Private prop As ComponentModel.PropertyDescriptor
    Sub New(ByVal basePropertyDescriptor As ComponentModel.PropertyDescriptor)
        ' Passing the base descriptor copies its name and attributes, so IsBrowsable and the
        ' property's converter come from the wrapped property.
        MyBase.New(basePropertyDescriptor)
        prop = basePropertyDescriptor
    End Sub
    Overrides Function CanResetValue(ByVal component As Object) As Boolean
        Return prop.CanResetValue(component)
    End Function
    Overrides ReadOnly Property ComponentType() As System.Type
        Get
            Return prop.ComponentType
        End Get
    End Property
    ''' <summary>
    ''' Rounds numeric values to four decimals for display only; for example, 1.23456789 is shown as
    ''' 1.2346. SetValue writes through unchanged, so this getter never alters the stored value.
    ''' </summary>
    Overrides Function GetValue(ByVal component As Object) As Object
        Dim propValue As Object
        Dim roundedvalue As Object
        propValue = prop.GetValue(component)
        ' Non-numeric values, such as the localized list text, pass through untouched.
        If (IsNumeric(propValue)) Then
            roundedvalue = Math.Round(propValue, 4)
            Return roundedvalue
        Else
            Return propValue
        End If
    End Function

    ''' <summary>
    ''' Decides by property name. SteelSection and Type are always read-only, and the slab-direction
    ''' row is editable only while the shared flag below is True. Every other property follows
    ''' PropIsReadOnly.
    ''' </summary>
    Overrides ReadOnly Property IsReadOnly() As Boolean

        Get
            ' The name checks run before the shared flag, so these two rows stay locked even when
            ' PropIsReadOnly is False.
            If prop.Name = "SteelSection" Or prop.Name = "Type" Then
                Return True
            ElseIf prop.Name = "SlabDirectionParallelToSecBeamBool" Then
                If SlabDirectionParallelToSecBeamBool = True Then
                    Return False
                Else
                    Return True
                End If
            End If
            Return PropIsReadOnly
        End Get
    End Property
    ''' <summary>
    ''' Shared flag read by IsReadOnly. It is set by the caller and unlocks the slab-direction row
    ''' for every object at once.
    ''' </summary>
    Public Shared SlabDirectionParallelToSecBeamBool As Boolean
    Overrides ReadOnly Property PropertyType() As System.Type
        Get
            Return prop.PropertyType
        End Get
    End Property
    Overrides Sub ResetValue(ByVal component As Object)
        prop.ResetValue(component)
    End Sub
    Overrides Sub SetValue(ByVal component As Object, ByVal value As Object)
        prop.SetValue(component, value)
    End Sub
    Overrides Function ShouldSerializeValue(ByVal component As Object) As Boolean
        Return prop.ShouldSerializeValue(component)
    End Function
    'Sets the property DisplayName to the string found in the resources based on the property name
    Overrides ReadOnly Property DisplayName() As String
        Get
            ' Uses the property's own name as the resource key, for example gama_c. If no entry
            ' exists, GetString returns Nothing.
            Return Localization.rm.GetString(prop.Name, Localization.language)
        End Get
    End Property
    'Sets the property Description to the string found in the resources based on the property name followed by D
    Overrides ReadOnly Property Description() As String
        Get
            ' The key is the property name plus D; for example, d becomes dD and gama_v becomes
            ' gama_vD.
            Return Localization.rm.GetString(prop.Name + "D", Localization.language)
        End Get
    End Property

End Class

''' <summary>
'''     Localized converter types used to display names in current culture
''' </summary>
Class StudStrConverter
    Inherits ComponentModel.ExpandableObjectConverter
    ''' <summary>
    ''' Together with CanConvertFrom, this widens the base answers for the
    ''' StudActionsCalculationParams type and for strings. Actual conversion is left to
    ''' ExpandableObjectConverter, except for the string case below.
    ''' </summary>
    Public Overrides Function CanConvertTo(ByVal context As ComponentModel.ITypeDescriptorContext, ByVal destinationType As Type) As Boolean
        If destinationType Is GetType(StudActionsCalculationParams) Then
            Return True
        End If
        Return MyBase.CanConvertTo(context, destinationType)
    End Function
    Public Overrides Function CanConvertFrom(ByVal context As ComponentModel.ITypeDescriptorContext, ByVal sourceType As Type) As Boolean
        If sourceType Is GetType(String) Then
            Return True
        End If
        Return MyBase.CanConvertFrom(context, sourceType)
    End Function

    Public Overrides Function ConvertTo(ByVal context As ComponentModel.ITypeDescriptorContext, ByVal culture As Globalization.CultureInfo, ByVal value As Object, ByVal destinationType As Type) As Object
        ' Shows a collapsed nested object as (...) in its parent's grid row, while the expand
        ' button lists its own properties.
        If destinationType Is GetType(String) AndAlso TypeOf value Is StudActionsCalculationParams Then
            Return "(...)"
        End If
        Return MyBase.ConvertTo(context, culture, value, destinationType)
    End Function
End Class

''' <summary>
'''     Localized converter types used to display names in current culture
''' </summary>
Class BeamConverter
    Inherits ComponentModel.ExpandableObjectConverter
    ''' <summary>
    ''' Only the capability checks are overridden here, so the collapsed row text for a Beam comes
    ''' from the base ConvertTo rather than the (...) placeholder.
    ''' </summary>
    Public Overrides Function CanConvertTo(ByVal context As ComponentModel.ITypeDescriptorContext, ByVal destinationType As Type) As Boolean
        If destinationType Is GetType(Beam) Then
            Return True
        End If
        Return MyBase.CanConvertTo(context, destinationType)
    End Function
    Public Overrides Function CanConvertFrom(ByVal context As ComponentModel.ITypeDescriptorContext, ByVal sourceType As Type) As Boolean
        If sourceType Is GetType(String) Then
            Return True
        End If
        Return MyBase.CanConvertFrom(context, sourceType)
    End Function

End Class

''' <summary>
'''     Localized converter types used to display names in current culture
''' </summary>
Class BeamSectionConverter
    Inherits ComponentModel.ExpandableObjectConverter

    ''' <summary>
    ''' Gives BeamSectionGeometry values the same placeholder; other types and target types fall
    ''' back to the base class.
    ''' </summary>
    Public Overrides Function ConvertTo(ByVal context As ComponentModel.ITypeDescriptorContext, ByVal culture As Globalization.CultureInfo, ByVal value As Object, ByVal destinationType As Type) As Object
        If destinationType Is GetType(String) AndAlso TypeOf value Is BeamSectionGeometry Then
            Return "(...)"
        End If
        Return MyBase.ConvertTo(context, culture, value, destinationType)
    End Function
End Class

''' <summary>
'''     Localized converter types used to display names in current culture
''' </summary>
Class CompBeamConverter
    Inherits ComponentModel.ExpandableObjectConverter

    ''' <summary>
    ''' Gives Beam values the (...) placeholder, which BeamConverter does not do.
    ''' </summary>
    Public Overrides Function ConvertTo(ByVal context As ComponentModel.ITypeDescriptorContext, ByVal culture As Globalization.CultureInfo, ByVal value As Object, ByVal destinationType As Type) As Object
        If destinationType Is GetType(String) AndAlso TypeOf value Is Beam Then
            Return "(...)"
        End If
        Return MyBase.ConvertTo(context, culture, value, destinationType)
    End Function
End Class

''' <summary>
'''     Localized converter types used to display names in current culture
''' </summary>
Class CompStudConverter
    Inherits ComponentModel.ExpandableObjectConverter

    ''' <summary>
    ''' Gives Stud values the placeholder; StudConverter, by contrast, only extends CanConvertTo and
    ''' CanConvertFrom.
    ''' </summary>
    Public Overrides Function ConvertTo(ByVal context As ComponentModel.ITypeDescriptorContext, ByVal culture As Globalization.CultureInfo, ByVal value As Object, ByVal destinationType As Type) As Object
        If destinationType Is GetType(String) AndAlso TypeOf value Is Stud Then
            Return "(...)"
        End If
        Return MyBase.ConvertTo(context, culture, value, destinationType)
    End Function
End Class

''' <summary>
'''     Localized converter types used to display names in current culture
''' </summary>
Class DeckTypeConverter
    Inherits StringConverter
    'http://msdn.microsoft.com/en-us/library/system.componentmodel.typeconverter.convertfrom.aspx
    'http://msdn.microsoft.com/en-us/library/system.componentmodel.typeconverter.aspx

    Dim _Type As String()
    Overrides Function GetStandardValuesSupported(ByVal context As _
       ComponentModel.ITypeDescriptorContext) As Boolean
        Return True
    End Function
    Overrides Function GetStandardValues(ByVal context As _
       ComponentModel.ITypeDescriptorContext) As StandardValuesCollection
        Localization.language = Threading.Thread.CurrentThread.CurrentUICulture
        ' Three choices, in this order: the Roof, Floor and FloorSensitive keys.
        _Type = New String() {Localization.rm.GetString("Roof", Localization.language), Localization.rm.GetString("Floor", Localization.language), Localization.rm.GetString("FloorSensitive", Localization.language)}
        Return New StandardValuesCollection(_Type)
    End Function
    Overrides Function GetStandardValuesExclusive(ByVal context As ComponentModel.ITypeDescriptorContext) As Boolean
        Return True
    End Function
End Class

''' <summary>
'''     Localized converter types used to display names in current culture
''' </summary>
Class MaterialConverter
    Inherits ComponentModel.ExpandableObjectConverter
    Public Overrides Function CanConvertTo(ByVal context As ComponentModel.ITypeDescriptorContext, ByVal destinationType As Type) As Boolean
        If destinationType Is GetType(Material) Then
            Return True
        End If
        Return MyBase.CanConvertTo(context, destinationType)
    End Function
    Public Overrides Function CanConvertFrom(ByVal context As ComponentModel.ITypeDescriptorContext, ByVal sourceType As Type) As Boolean
        If sourceType Is GetType(String) Then
            Return True
        End If
        Return MyBase.CanConvertFrom(context, sourceType)
    End Function

    ''' <summary>
    ''' Collapsed Material values read (...), and other cases go to the base class.
    ''' </summary>
    Public Overrides Function ConvertTo(ByVal context As ComponentModel.ITypeDescriptorContext, ByVal culture As Globalization.CultureInfo, ByVal value As Object, ByVal destinationType As Type) As Object
        If destinationType Is GetType(String) AndAlso TypeOf value Is Material Then
            Return "(...)"
        End If
        Return MyBase.ConvertTo(context, culture, value, destinationType)
    End Function
End Class

''' <summary>
'''     Localized converter types used to display names in current culture
''' </summary>
Class SafetyFactorsConverter
    Inherits ComponentModel.ExpandableObjectConverter
    Public Overrides Function CanConvertTo(ByVal context As ComponentModel.ITypeDescriptorContext, ByVal destinationType As Type) As Boolean
        If destinationType Is GetType(SafetyFactors) Then
            Return True
        End If
        Return MyBase.CanConvertTo(context, destinationType)
    End Function
    Public Overrides Function CanConvertFrom(ByVal context As ComponentModel.ITypeDescriptorContext, ByVal sourceType As Type) As Boolean
        If sourceType Is GetType(String) Then
            Return True
        End If
        Return MyBase.CanConvertFrom(context, sourceType)
    End Function

    ''' <summary>
    ''' SafetyFactors names this converter in its TypeConverter attribute, so a SafetyFactors
    ''' property shows (...) and expands into the four factors.
    ''' </summary>
    Public Overrides Function ConvertTo(ByVal context As ComponentModel.ITypeDescriptorContext, ByVal culture As Globalization.CultureInfo, ByVal value As Object, ByVal destinationType As Type) As Object
        If destinationType Is GetType(String) AndAlso TypeOf value Is SafetyFactors Then
            Return "(...)"
        End If
        Return MyBase.ConvertTo(context, culture, value, destinationType)
    End Function
End Class

''' <summary>
'''     Localized converter types used to display names in current culture
''' </summary>
Class StudConverter
    Inherits ComponentModel.ExpandableObjectConverter
    ''' <summary>
    ''' Only the capability checks are changed, so the displayed text for a Stud comes from the base
    ''' class.
    ''' </summary>
    Public Overrides Function CanConvertTo(ByVal context As ComponentModel.ITypeDescriptorContext, ByVal destinationType As Type) As Boolean
        If destinationType Is GetType(Stud) Then
            Return True
        End If
        Return MyBase.CanConvertTo(context, destinationType)
    End Function
    Public Overrides Function CanConvertFrom(ByVal context As ComponentModel.ITypeDescriptorContext, ByVal sourceType As Type) As Boolean
        If sourceType Is GetType(String) Then
            Return True
        End If
        Return MyBase.CanConvertFrom(context, sourceType)
    End Function

End Class


''' <summary>
'''     Localized converter types used to display names in current culture
''' </summary>
Class DeckSectionGeometryConverter
    Inherits ComponentModel.ExpandableObjectConverter

    Public Overrides Function ConvertTo(ByVal context As ComponentModel.ITypeDescriptorContext, ByVal culture As Globalization.CultureInfo, ByVal value As Object, ByVal destinationType As Type) As Object
        ' DeckSectionGeometry values get the (...) placeholder.
        If destinationType Is GetType(String) AndAlso TypeOf value Is DeckSectionGeometry Then
            Return "(...)"
        End If
        Return MyBase.ConvertTo(context, culture, value, destinationType)
    End Function
End Class


''' <summary>
'''     Localized converter types used to display names in current culture
''' </summary>
Class SlabSectionGeometryConverter
    Inherits ComponentModel.ExpandableObjectConverter

    ''' <summary>
    ''' SlabSectionGeometry names this converter in its attribute. Its collapsed row reads (...) and
    ''' expands into its browsable properties, which for that class is only d.
    ''' </summary>
    Public Overrides Function ConvertTo(ByVal context As ComponentModel.ITypeDescriptorContext, ByVal culture As Globalization.CultureInfo, ByVal value As Object, ByVal destinationType As Type) As Object
        If destinationType Is GetType(String) AndAlso TypeOf value Is SlabSectionGeometry Then
            Return "(...)"
        End If
        Return MyBase.ConvertTo(context, culture, value, destinationType)
    End Function
End Class

''' <summary>
'''     Localized converter types used to display names in current culture
''' </summary>
Class AnalysisParametersConverter
    Inherits ComponentModel.ExpandableObjectConverter
    Public Overrides Function CanConvertTo(ByVal context As ComponentModel.ITypeDescriptorContext, ByVal destinationType As Type) As Boolean
        If destinationType Is GetType(AnalysisParameters) Then
            Return True
        End If
        Return MyBase.CanConvertTo(context, destinationType)
    End Function
    Public Overrides Function CanConvertFrom(ByVal context As ComponentModel.ITypeDescriptorContext, ByVal sourceType As Type) As Boolean
        If sourceType Is GetType(String) Then
            Return True
        End If
        Return MyBase.CanConvertFrom(context, sourceType)
    End Function

    ''' <summary>
    ''' AnalysisParameters values get the (...) placeholder; other cases go to the base class.
    ''' </summary>
    Public Overrides Function ConvertTo(ByVal context As ComponentModel.ITypeDescriptorContext, ByVal culture As Globalization.CultureInfo, ByVal value As Object, ByVal destinationType As Type) As Object
        If destinationType Is GetType(String) AndAlso TypeOf value Is AnalysisParameters Then
            Return "(...)"
        End If
        Return MyBase.ConvertTo(context, culture, value, destinationType)
    End Function
End Class

''' <summary>
''' Custom type converter - a string will be displayed in the Properties Window
''' With List selection.
''' </summary>
Public Class BoolList
    Inherits StringConverter
    Dim Bool As String()
    Overrides Function GetStandardValuesSupported(ByVal context As _
       ComponentModel.ITypeDescriptorContext) As Boolean
        Return True
    End Function
    Overrides Function GetStandardValues(ByVal context As _
       ComponentModel.ITypeDescriptorContext) As StandardValuesCollection
        Localization.language = Threading.Thread.CurrentThread.CurrentUICulture
        ' A three-way choice of the Yes and No texts plus Automatic, unlike BooleanList, which
        ' offers only the first two.
        Bool = New String() {Localization.rm.GetString("Yes", Localization.language), Localization.rm.GetString("No", Localization.language), Localization.rm.GetString("Automatic", Localization.language)}
        Return New StandardValuesCollection(Bool)
    End Function
    Overrides Function GetStandardValuesExclusive(ByVal context As ComponentModel.ITypeDescriptorContext) As Boolean
        Return True
    End Function

End Class

''' <summary>
''' Two-entry Yes/No list used by SlabSectionGeometry.CompositeSlabBool, whose setter compares the
''' chosen text with the Yes resource.
''' </summary>
Public Class BooleanList
    Inherits StringConverter
    Dim bool As String()
    Overrides Function GetStandardValuesSupported(ByVal context As _
       ComponentModel.ITypeDescriptorContext) As Boolean
        Return True
    End Function
    Overrides Function GetStandardValues(ByVal context As _
       ComponentModel.ITypeDescriptorContext) As StandardValuesCollection
        Localization.language = Threading.Thread.CurrentThread.CurrentUICulture
        bool = New String() {Localization.rm.GetString("Yes", Localization.language), Localization.rm.GetString("No", Localization.language)}
        Return New StandardValuesCollection(bool)
    End Function
    Overrides Function GetStandardValuesExclusive(ByVal context As ComponentModel.ITypeDescriptorContext) As Boolean
        Return True
    End Function

End Class

''' <summary>
''' Offers fixed crack-width strings. Unlike the other lists, it neither reads resources nor updates
''' the shared culture, so the text is the same in every language.
''' </summary>
Public Class MaximumCrackList
    Inherits StringConverter
    Dim maxCrack As String()
    Overrides Function GetStandardValuesSupported(ByVal context As _
       ComponentModel.ITypeDescriptorContext) As Boolean
        Return True
    End Function
    Overrides Function GetStandardValues(ByVal context As _
       ComponentModel.ITypeDescriptorContext) As StandardValuesCollection
        maxCrack = New String() {"0.3 mm", "0.5 mm"}
        Return New StandardValuesCollection(maxCrack)
    End Function
    Overrides Function GetStandardValuesExclusive(ByVal context As ComponentModel.ITypeDescriptorContext) As Boolean
        Return True
    End Function

End Class
