' Stands in for the simulator, which no machine here has: the variables of the operation and of its
' process streams, and the unit sets that values are shown in. An unknown value is held as NaN.
Namespace Stubs

''' <summary>
''' A real variable of the operation. Its values carry no unit, so GetValue gives them as entered.
''' </summary>
Public Class OperationVariable
    Implements HYSYS.InternalRealVariable

    Private Specified As Boolean = True

    Public Property Value As Double = Double.NaN Implements HYSYS.InternalRealVariable.Value, HYSYS._InternalRealVariable.Value, HYSYS.RealVariable.Value

    Public ReadOnly Property IsKnown As Boolean Implements HYSYS.InternalRealVariable.IsKnown
        Get
            Return Not Double.IsNaN(Value)
        End Get
    End Property

    Public ReadOnly Property CanModify As Boolean Implements HYSYS.InternalRealVariable.CanModify
        Get
            Return Specified
        End Get
    End Property

    Public Sub SetModifyState(ByVal state As HYSYS.VariableStatus_enum) Implements HYSYS.InternalRealVariable.SetModifyState
        Specified = state = HYSYS.VariableStatus_enum.vsSpecified
    End Sub

    Public Function GetValue(ByVal units As String) As Double Implements HYSYS.InternalRealVariable.GetValue
        Return Value
    End Function
End Class

''' <summary>
''' A stream attachment of the operation: Object is the attached stream, or Nothing.
''' </summary>
Public Class Attachment
    Public Property [Object] As Object
End Class

''' <summary>
''' A property of a process stream, held in the first unit of its set (or with no unit).
''' </summary>
Public Class ProcessVariable
    Public ReadOnly Units As UnitSet
    Public Property Value As Double = Double.NaN

    Public Sub New(ByVal units As UnitSet)
        Me.Units = units
    End Sub

    Public ReadOnly Property IsKnown As Boolean
        Get
            Return Not Double.IsNaN(Value)
        End Get
    End Property

    Public Function GetValue(Optional ByVal units As Object = Nothing) As Double
        Return Unit(units).FromBase(Value)
    End Function

    Public Sub Calculate(ByVal value As Object, Optional ByVal units As Object = Nothing)
        Me.Value = Unit(units).ToBase(CDbl(value))
    End Sub

    Private Function Unit(ByVal name As Object) As Unit
        If Units Is Nothing Then Return Stubs.Unit.None
        Return Units.Units(CStr(name))
    End Function
End Class

''' <summary>
''' A stream's component molar fractions; each component is known on its own.
''' </summary>
Public Class Fractions
    Public Property Values As Double() = {}

    Public Function IsKnown(ByVal index As Integer) As Boolean
        Return index < Values.Length AndAlso Not Double.IsNaN(Values(index))
    End Function

    Public Sub Calculate(ByVal values As Object, Optional ByVal units As Object = Nothing)
        Me.Values = CType(values, Double()).Clone()
    End Sub
End Class

Public Class ProcessStream
    Implements HYSYS.ProcessStream

    Public Property name As String Implements HYSYS.ProcessStream.name, HYSYS._ProcessStream10.name, HYSYS._ProcessStream9.name,
        HYSYS._ProcessStream8.name, HYSYS._ProcessStream7.name, HYSYS._ProcessStream6.name, HYSYS._ProcessStream5.name,
        HYSYS._ProcessStream4.name, HYSYS._ProcessStream3.name, HYSYS._ProcessStream2.name, HYSYS._ProcessStream1.name,
        HYSYS._IFlowsheetObject.name, HYSYS._IViewable.name, HYSYS._IRoot.name
    Public ReadOnly Property VapourFraction As Object = New ProcessVariable(Nothing) Implements HYSYS.ProcessStream.VapourFraction
    Public ReadOnly Property Temperature As Object Implements HYSYS.ProcessStream.Temperature
    Public ReadOnly Property Pressure As Object Implements HYSYS.ProcessStream.Pressure
    Public ReadOnly Property MolarFlow As Object Implements HYSYS.ProcessStream.MolarFlow
    Public ReadOnly Property MassFlow As Object Implements HYSYS.ProcessStream.MassFlow
    Public ReadOnly Property IdealLiquidVolumeFlow As Object Implements HYSYS.ProcessStream.IdealLiquidVolumeFlow
    Public ReadOnly Property MolarEnthalpy As Object Implements HYSYS.ProcessStream.MolarEnthalpy
    Public ReadOnly Property ComponentMolarFraction As Object = New Fractions() Implements HYSYS.ProcessStream.ComponentMolarFraction

    Public Sub New(ByVal name As String, ByVal units As UnitSetManager)
        Me.name = name
        Temperature = New ProcessVariable(units("Temperature"))
        Pressure = New ProcessVariable(units("Pressure"))
        MolarFlow = New ProcessVariable(units("Flow"))
        MassFlow = New ProcessVariable(units("Mass Flow"))
        IdealLiquidVolumeFlow = New ProcessVariable(units("Liq. Vol. Flow"))
        MolarEnthalpy = New ProcessVariable(units("Molar Enthalpy"))
    End Sub
End Class

''' <summary>
''' A unit: a value in it times Factor plus Offset gives the value in the first unit of its set.
''' </summary>
Public Class Unit
    Public Shared ReadOnly None As New Unit("", 1)
    Public ReadOnly Property name As String
    Private ReadOnly Factor, Offset As Double

    Public Sub New(ByVal name As String, ByVal factor As Double, Optional ByVal offset As Double = 0)
        Me.name = name
        Me.Factor = factor
        Me.Offset = offset
    End Sub

    Public Function ToBase(ByVal value As Double) As Double
        Return value * Factor + Offset
    End Function

    Public Function FromBase(ByVal value As Double) As Double
        Return (value - Offset) / Factor
    End Function
End Class

''' <summary>
''' A unit set whose display unit starts as its first unit and can be switched by name.
''' </summary>
Public Class UnitSet
    Implements HYSYS.UnitConversionSet

    Public ReadOnly Units As New Dictionary(Of String, Unit)
    Public Property DisplayUnit As Unit

    Public Sub New(ByVal name As String, ByVal ParamArray units As Unit())
        Me.name = name
        For Each u In units
            Me.Units.Add(u.name, u)
        Next
        DisplayUnit = units(0)
    End Sub

    Public ReadOnly Property name As String Implements HYSYS.UnitConversionSet.name

    Public ReadOnly Property CurrentDisplayUnit As Object Implements HYSYS.UnitConversionSet.CurrentDisplayUnit
        Get
            Return DisplayUnit
        End Get
    End Property

    Default Public ReadOnly Property Item(ByVal index As Object) As Object Implements HYSYS._UnitConversionSet.Item, HYSYS._ICollection.Item
        Get
            Return Units(CStr(index))
        End Get
    End Property
End Class

''' <summary>
''' The case's unit sets, by name, with real conversion factors.
''' </summary>
Public Class UnitSetManager
    Inherits Dictionary(Of String, UnitSet)
    Implements HYSYS.UnitConversionSetManager

    Public Sub New()
        For Each s In {New UnitSet("Temperature", New Unit("C", 1), New Unit("K", 1, -273.15), New Unit("F", 5 / 9, -160 / 9)),
                       New UnitSet("Pressure", New Unit("kPa", 1), New Unit("bar", 100), New Unit("psia", 6.894757)),
                       New UnitSet("Delta Pressure", New Unit("kPa", 1), New Unit("bar", 100), New Unit("psi", 6.894757)),
                       New UnitSet("Flow", New Unit("kgmole/h", 1), New Unit("lbmole/hr", 0.45359237), New Unit("kgmole/s", 3600)),
                       New UnitSet("Mass Flow", New Unit("kg/h", 1), New Unit("lb/hr", 0.45359237), New Unit("kg/s", 3600)),
                       New UnitSet("Liq. Vol. Flow", New Unit("m3/h", 1), New Unit("barrel/day", 0.158987294928 / 24), New Unit("USGPM", 0.003785411784 * 60)),
                       New UnitSet("Molar Enthalpy", New Unit("kJ/kgmole", 1), New Unit("Btu/lbmole", 2.326), New Unit("kcal/kgmole", 4.1868))}
            Add(s.name, s)
        Next
    End Sub

    Public Function EnumerateSets() As IEnumerator Implements HYSYS.UnitConversionSetManager.GetEnumerator
        Return Values.GetEnumerator()
    End Function
End Class

End Namespace
