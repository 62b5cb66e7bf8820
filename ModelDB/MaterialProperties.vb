''' <summary>
''' Loads one material's physical and strength values from the "Material Properties" table through
''' an ADODB connection and exposes them as plain read-write properties. SetData is the only loader:
''' it selects the columns listed in SelectSql for the named material and copies the first row into
''' the properties by column position. The material name is stored only when a row is found.
''' </summary>
<Serializable()> Public Class MaterialProperties
    Dim MaterialValue As String
    Dim MassValue, WeightValue, Evalue, PoissonValue, ThermCoeffValue, Gvalue, SteelFyValue, SteelFuValue, ConcFcValue, RebarFysValue As Double

    Private dbMaterial(,) As Object
    ''' <summary>
    ''' Column order here fixes the indices used in SetData, from 0 for Mass to 9 for RebarFys;
    ''' reordering or inserting a column shifts every value after it.
    ''' </summary>
    Private SelectSql As String = "[Material Properties].Mass, [Material Properties].Weight, [Material Properties].E, [Material Properties].Poisson, [Material Properties].ThermCoeff, [Material Properties].G, [Material Properties].SteelFy, [Material Properties].SteelFu, [Material Properties].ConcFc, [Material Properties].RebarFys"

    Public Sub SetData(ByVal mMaterial As String, ByVal cn As ADODB.Connection)
        Dim sql As String
        Dim dbRdr As dbReader
        ' Quotes in the material name are doubled so the name stays one SQL string literal.
        sql = "SELECT " & SelectSql & " FROM [Material Properties] WHERE (([Material Properties]![Material]='" & Replace(mMaterial, "'", "''") & "'))"
        dbRdr = New dbReader(cn, sql)
        dbRdr.Open()
        dbMaterial = dbRdr.GetTable()
        dbRdr.Close()
        ' If no row is found, every property, including Material, keeps its previous value, which
        ' for a new object is Nothing or 0.
        If dbMaterial Is Nothing Then
            Exit Sub
        End If

        Material = mMaterial
        ' Only row 0 is read, so if the name matches several rows, only the first is used; each
        ' value goes through CDbl, so it must convert to a number.
        Mass = CDbl(dbMaterial(0, 0))
        Weight = CDbl(dbMaterial(0, 1))
        E = CDbl(dbMaterial(0, 2))
        Poisson = CDbl(dbMaterial(0, 3))
        ThermCoeff = CDbl(dbMaterial(0, 4))
        G = CDbl(dbMaterial(0, 5))
        SteelFy = CDbl(dbMaterial(0, 6))
        SteelFu = CDbl(dbMaterial(0, 7))
        ConcFc = CDbl(dbMaterial(0, 8))
        RebarFys = CDbl(dbMaterial(0, 9))
    End Sub

    Public Property Material() As String
        Get
            Return MaterialValue
        End Get
        Set(ByVal Value As String)
            MaterialValue = Value
        End Set
    End Property

    Public Property Mass() As Double
        Get
            Return MassValue
        End Get
        Set(ByVal Value As Double)
            MassValue = Value
        End Set
    End Property

    Public Property Weight() As Double
        Get
            Return WeightValue
        End Get
        Set(ByVal Value As Double)
            WeightValue = Value
        End Set
    End Property
    Public Property E() As Double
        Get
            Return Evalue
        End Get
        Set(ByVal Value As Double)
            Evalue = Value
        End Set
    End Property

    Public Property Poisson() As Double
        Get
            Return PoissonValue
        End Get
        Set(ByVal Value As Double)
            PoissonValue = Value
        End Set
    End Property
    Public Property ThermCoeff() As Double
        Get
            Return ThermCoeffValue
        End Get
        Set(ByVal Value As Double)
            ThermCoeffValue = Value
        End Set
    End Property

    Public Property G() As Double
        Get
            Return Gvalue
        End Get
        Set(ByVal Value As Double)
            Gvalue = Value
        End Set
    End Property

    Public Property SteelFy() As Double
        Get
            Return SteelFyValue
        End Get
        Set(ByVal Value As Double)
            SteelFyValue = Value
        End Set
    End Property

    Public Property SteelFu() As Double
        Get
            Return SteelFuValue
        End Get
        Set(ByVal Value As Double)
            SteelFuValue = Value
        End Set
    End Property

    Public Property ConcFc() As Double
        Get
            Return ConcFcValue
        End Get
        Set(ByVal Value As Double)
            ConcFcValue = Value
        End Set
    End Property

    Public Property RebarFys() As Double
        Get
            Return RebarFysValue
        End Get
        Set(ByVal Value As Double)
            RebarFysValue = Value
        End Set
    End Property
End Class
