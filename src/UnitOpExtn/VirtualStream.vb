' Implements a HYSYS COM unit-operation extension that copies selected properties between a
' reference stream and a target stream, applying a multiplier and an offset to temperature,
' pressure and the three flows. HYSYS calls Initialize first: it binds the streams and the
' extension's internal variables and sizes the shared Errors flags and ValArray cache, which
' Execute, VariableChanged and StatusQuery all index. Execute limits which selections may coexist
' and restores cached multipliers and offsets. It then transfers each selected property in
' whichever direction a known value allows, and calls SolveComplete once every selected property
' is known on both streams. VariableChanged keeps ValArray in step with user edits, and
' StatusQuery turns the first raised flag into one status message.
Namespace UnitOpExtn
''' <summary>
''' The ProgId and Guid attributes give the class its COM identity.
''' </summary>
<System.Runtime.InteropServices.ProgId("UnitOpExtn.VirtualStream")> _
<System.Runtime.InteropServices.Guid("766FCFDE-2CDB-4E45-AE5D-77BCC1CBB684")> _
Public Class VirtualStream

#Region "Variable Declarations"
  ''' <summary>
  ''' One flag per status message, indexed 0 to 21 once Initialize has sized it: 0 is a fatal error,
  ''' 1 and 2 are missing streams, 3 to 20 are missing values, and 21 means nothing is selected. The
  ''' array is unsized until Initialize runs, so Initialize must come before any other entry point.
  ''' </summary>
  Dim Errors() As Boolean
  ''' <summary>
  ''' Host container through which every named extension variable is looked up with FindVariable.
  ''' </summary>
  Dim hyContainer As HYSYS.ExtnUnitOperationContainer
  ''' <summary>
  ''' Streams attached to the RefStream and TargetStream slots; the code treats Nothing as an
  ''' unconnected slot, and Execute re-reads both on every pass.
  ''' </summary>
  Dim HyRef As HYSYS.ProcessStream
  Dim HyTarget As HYSYS.ProcessStream

  ''' <summary>
  ''' Selection switches. A value of 1 selects a property for transfer, 0 leaves it unselected but
  ''' editable, and Execute writes -1 with a calculated state to lock it out when another selection
  ''' conflicts.
  ''' </summary>
  Dim hyVapourFraction As HYSYS.InternalRealVariable
  Dim hyPressure As HYSYS.InternalRealVariable
  Dim hyTemperature As HYSYS.InternalRealVariable
  Dim hyMoleFlow As HYSYS.InternalRealVariable
  Dim hyMassFlow As HYSYS.InternalRealVariable
  Dim hyLiqVolFlow As HYSYS.InternalRealVariable
  Dim hyComposition As HYSYS.InternalRealVariable
  Dim hyEnthalpy As HYSYS.InternalRealVariable

  ''' <summary>
  ''' Multipliers applied to the reference value before copying: target = reference × multiplier +
  ''' offset.
  ''' </summary>
  Dim hyTemperatureX As HYSYS.InternalRealVariable
  Dim hyPressureX As HYSYS.InternalRealVariable
  Dim hyMoleFlowX As HYSYS.InternalRealVariable
  Dim hyMassFlowX As HYSYS.InternalRealVariable
  Dim hyLiqVolFlowX As HYSYS.InternalRealVariable

  ''' <summary>
  ''' Offsets added after the multiplier; the pressure offset is read in delta-pressure units rather
  ''' than absolute pressure units.
  ''' </summary>
  Dim hyTemperatureO As HYSYS.InternalRealVariable
  Dim hyPressureO As HYSYS.InternalRealVariable
  Dim hyMoleFlowO As HYSYS.InternalRealVariable
  Dim hyMassFlowO As HYSYS.InternalRealVariable
  Dim hyLiqVolFlowO As HYSYS.InternalRealVariable

  'Global units variables
  Dim TUnits, PUnits, PDUnits, FUnits, MUnits, VUnits, HUnits As String

  ''' <summary>
  ''' Cache of multipliers (column 0) and offsets (column 1), one row each for temperature,
  ''' pressure, mole flow, mass flow and liquid volume flow, in that order. Execute writes these
  ''' back into the X and O variables when a property becomes selected, so user values survive while
  ''' those variables sit in the calculated state.
  ''' </summary>
  Dim ValArray(,) As Double

#End Region
#Region "Standard Visual Sudio Interface for COM Unit Op Extensions"

  ''' <summary>
  ''' Binds the container, streams and internal variables, then either writes defaults for a new
  ''' case or rebuilds the cache from saved values for a recalled one. The function's value is
  ''' assigned VersionID before any lookup, so an error after that point still returns VersionID
  ''' while the handler raises the fatal flag.
  ''' </summary>
  Public Function Initialize(ByVal Container As Object, ByVal IsRecalling As Boolean) As Integer
    Const VersionID As Integer = 110395

    On Error GoTo VBHandler
    ' VB bounds are inclusive, so (4, 1) gives rows 0 to 4 and columns 0 to 1.
    ReDim ValArray(4, 1)
    'clears error array
    ReDim Errors(21)
    Dim ErrCount As Int16
    For ErrCount = 0 To 21
      Errors(ErrCount) = False
    Next
    Initialize = VersionID

    'Assign Objects to container variables
    hyContainer = CType(Container, HYSYS.ExtnUnitOperationContainer)

    With hyContainer
      ' Variable.object yields whatever stream is attached to the slot; later code checks for
      ' Nothing before using it.
      HyRef = CType(.FindVariable("RefStream").Variable.object, HYSYS.ProcessStream)
      HyTarget = CType(.FindVariable("TargetStream").Variable.object, HYSYS.ProcessStream)

      ' These tag strings are the same ones VariableChanged compares against, so renaming one
      ' means changing both places.
      hyVapourFraction = CType(.FindVariable("VapourFraction").Variable, HYSYS.InternalRealVariable)
      hyTemperature = CType(.FindVariable("Temperature").Variable, HYSYS.InternalRealVariable)
      hyPressure = CType(.FindVariable("Pressure").Variable, HYSYS.InternalRealVariable)
      hyMoleFlow = CType(.FindVariable("MoleFlow").Variable, HYSYS.InternalRealVariable)
      hyMassFlow = CType(.FindVariable("MassFlow").Variable, HYSYS.InternalRealVariable)
      hyLiqVolFlow = CType(.FindVariable("VolFlow").Variable, HYSYS.InternalRealVariable)
      hyEnthalpy = CType(.FindVariable("MolarEnthalpy").Variable, HYSYS.InternalRealVariable)
      hyComposition = CType(.FindVariable("Composition").Variable, HYSYS.InternalRealVariable)

      hyTemperatureX = CType(.FindVariable("TemperatureX").Variable, HYSYS.InternalRealVariable)
      hyPressureX = CType(.FindVariable("PressureX").Variable, HYSYS.InternalRealVariable)
      hyMoleFlowX = CType(.FindVariable("MoleFlowX").Variable, HYSYS.InternalRealVariable)
      hyMassFlowX = CType(.FindVariable("MassFlowX").Variable, HYSYS.InternalRealVariable)
      hyLiqVolFlowX = CType(.FindVariable("VolFlowX").Variable, HYSYS.InternalRealVariable)

      hyTemperatureO = CType(.FindVariable("TemperatureO").Variable, HYSYS.InternalRealVariable)
      hyPressureO = CType(.FindVariable("PressureO").Variable, HYSYS.InternalRealVariable)
      hyMoleFlowO = CType(.FindVariable("MoleFlowO").Variable, HYSYS.InternalRealVariable)
      hyMassFlowO = CType(.FindVariable("MassFlowO").Variable, HYSYS.InternalRealVariable)
      hyLiqVolFlowO = CType(.FindVariable("VolFlowO").Variable, HYSYS.InternalRealVariable)
    End With
    'The following code only needs to be run if you are NOT recalling the case
    If IsRecalling = False Then

      ' New case: every property starts unselected.
      hyVapourFraction.Value = 0
      hyTemperature.Value = 0
      hyPressure.Value = 0
      hyMoleFlow.Value = 0
      hyMassFlow.Value = 0
      hyLiqVolFlow.Value = 0
      hyEnthalpy.Value = 0
      hyComposition.Value = 0

      ' Multipliers default to 1 and offsets to 0, so a freshly selected property is copied
      ' unchanged: a reference of 300 gives 300 × 1 + 0 = 300.
      hyTemperatureX.Value = 1
      hyPressureX.Value = 1
      hyMoleFlowX.Value = 1
      hyMassFlowX.Value = 1
      hyLiqVolFlowX.Value = 1

      hyTemperatureO.Value = 0
      hyPressureO.Value = 0
      hyMoleFlowO.Value = 0
      hyMassFlowO.Value = 0
      hyLiqVolFlowO.Value = 0
      Dim i As Int16
      ' Matching defaults in the cache, so Execute restores 1 and 0 when a property is first
      ' selected.
      For i = 0 To 4
        ValArray(i, 0) = 1
        ValArray(i, 1) = 0
      Next

      ' Resets the worksheet selector variable and skips InputCheck for a new case.
      hyContainer.FindVariable("enmWorksheetPly").Variable.Value = 0
      GoTo ReturnVersion

    End If

    ' Recalled case: start from defaults, then overwrite each cell whose saved multiplier or
    ' offset is known, so unknown saved values fall back to 1 or 0.
    Dim j As Int16
    For j = 0 To 4
      ValArray(j, 0) = 1
      ValArray(j, 1) = 0
    Next

    If hyTemperatureX.IsKnown = True Then
      ValArray(0, 0) = hyTemperatureX.Value
    End If

    If hyTemperatureO.IsKnown = True Then
      ValArray(0, 1) = hyTemperatureO.Value
    End If

    If hyPressureX.IsKnown = True Then
      ValArray(1, 0) = hyPressureX.Value
    End If

    If hyPressureO.IsKnown = True Then
      ValArray(1, 1) = hyPressureO.Value
    End If

    If hyMoleFlowX.IsKnown = True Then
      ValArray(2, 0) = hyMoleFlowX.Value
    End If

    If hyMoleFlowO.IsKnown = True Then
      ValArray(2, 1) = hyMoleFlowO.Value
    End If

    If hyMassFlowX.IsKnown = True Then
      ValArray(3, 0) = hyMassFlowX.Value
    End If
    If hyMassFlowO.IsKnown = True Then
      ValArray(3, 1) = hyMassFlowO.Value
    End If
    If hyLiqVolFlowX.IsKnown = True Then
      ValArray(4, 0) = hyLiqVolFlowX.Value
    End If
    If hyLiqVolFlowO.IsKnown = True Then
      ValArray(4, 1) = hyLiqVolFlowO.Value
    End If

    'do input check
    InputCheck()

' Both the new-case and the recalled path return through here.
ReturnVersion:
    Return VersionID


    Exit Function
' Reached on any runtime error in this function; the fatal flag raised here is cleared again by
' the next Execute.
VBHandler:
    FatalErrorHandler("Initialize()")
    Exit Function

  End Function

  ''' <summary>
  ''' Solves the extension. It clears every flag, settles which selections may coexist, restores
  ''' multipliers and offsets, transfers each selected property and reports completion. Flags set
  ''' during a pass stay until the next Execute or InputCheck clears them, and StatusQuery reads
  ''' them in between.
  ''' </summary>
  Public Sub Execute(ByVal Forgetting As Boolean)
    On Error GoTo VBHandler
    'clears error array
    Dim ErrCount As Int16
    ' Clearing includes index 0, so a fatal error from an earlier call is only reported until the
    ' next Execute.
    For ErrCount = 0 To 21
      Errors(ErrCount) = False
    Next

    ' When the host is forgetting calculated values, the pass ends with all flags cleared and
    ' nothing transferred.
    If Forgetting = True Then Exit Sub
    If hyContainer.ExtensionInterface.IsIgnored = True Then Exit Sub

    Dim AllKnown As Boolean

    With hyContainer
      ' Streams are re-read each pass because the user may connect or swap them between calls.
      HyRef = CType(.FindVariable("RefStream").Variable.object, HYSYS.ProcessStream)
      HyTarget = CType(.FindVariable("TargetStream").Variable.object, HYSYS.ProcessStream)
    End With
    'Check if streams exist if not exit sub
    If HyRef Is Nothing Then
      ' A missing stream stops the pass before any selection logic runs; a missing reference is
      ' reported without checking the target.
      Errors(1) = True
      Exit Sub
    Else
      Errors(1) = False
    End If

    If HyTarget Is Nothing Then
      Errors(2) = True
      Exit Sub
    Else
      Errors(2) = False
    End If

    ' Unit names must be fetched before the transfers below, which read and write values in the
    ' current display units.
    GetCurrentUnits()

    ' This block keeps at most two of vapour fraction, temperature, pressure and enthalpy selected
    ' by writing -1 and a calculated state to any that conflict, where they can be modified. With
    ' vapour fraction selected, enthalpy is locked out and only one of temperature or pressure may
    ' stay; vapour fraction plus temperature locks pressure.
    If hyVapourFraction.Value = 1 Then
      If hyEnthalpy.CanModify = True Then
        hyEnthalpy.Value = -1
      End If

      hyEnthalpy.SetModifyState(HYSYS.VariableStatus_enum.vsCalculated)

      If hyTemperature.Value = 1 Then
        If hyPressure.CanModify = True Then
          hyPressure.Value = -1
        End If
        hyPressure.SetModifyState(HYSYS.VariableStatus_enum.vsCalculated)
      ElseIf hyPressure.Value < 1 Then
        hyTemperature.SetModifyState(HYSYS.VariableStatus_enum.vsSpecified)
        hyTemperature.Value = 0
        hyPressure.SetModifyState(HYSYS.VariableStatus_enum.vsSpecified)
        hyPressure.Value = 0
      Else
        If hyTemperature.CanModify = True Then
          hyTemperature.Value = -1
          hyTemperature.SetModifyState(HYSYS.VariableStatus_enum.vsCalculated)
        End If
      End If

    ElseIf hyTemperature.Value = 1 Then
      If hyEnthalpy.CanModify = True Then
        hyEnthalpy.Value = -1
        hyEnthalpy.SetModifyState(HYSYS.VariableStatus_enum.vsCalculated)
      End If
      If hyPressure.Value < 1 And hyPressure.CanModify = True Then
        hyPressure.Value = 0
        hyPressure.SetModifyState(HYSYS.VariableStatus_enum.vsSpecified)
        hyVapourFraction.SetModifyState(HYSYS.VariableStatus_enum.vsSpecified)
        hyVapourFraction.Value = 0
      Else
        If hyVapourFraction.CanModify = True Then
          hyVapourFraction.Value = -1
        End If
        hyVapourFraction.SetModifyState(HYSYS.VariableStatus_enum.vsCalculated)
      End If
    ElseIf hyEnthalpy.Value < 1 Then
      hyEnthalpy.SetModifyState(HYSYS.VariableStatus_enum.vsSpecified)
      hyEnthalpy.Value = 0
      hyVapourFraction.SetModifyState(HYSYS.VariableStatus_enum.vsSpecified)
      hyVapourFraction.Value = 0
      hyTemperature.SetModifyState(HYSYS.VariableStatus_enum.vsSpecified)
      hyTemperature.Value = 0
      If hyPressure.Value < 1 Then
        hyPressure.SetModifyState(HYSYS.VariableStatus_enum.vsSpecified)
        hyPressure.Value = 0
      End If
    Else
      If hyVapourFraction.CanModify = True Then
        hyVapourFraction.Value = -1
      End If
      hyVapourFraction.SetModifyState(HYSYS.VariableStatus_enum.vsCalculated)
      If hyTemperature.CanModify = True Then
        hyTemperature.Value = -1
      End If
      hyTemperature.SetModifyState(HYSYS.VariableStatus_enum.vsCalculated)
    End If

    ' Only one of mass, mole and liquid volume flow may be selected; whichever is selected locks
    ' the other two, checked in the order mass, mole, volume, and with none selected all three
    ' become editable.
    If hyMassFlow.Value = 1 Then
      If hyMoleFlow.CanModify = True Then
        hyMoleFlow.Value = -1
      End If
      hyMoleFlow.SetModifyState(HYSYS.VariableStatus_enum.vsCalculated)
      If hyLiqVolFlow.CanModify = True Then
        hyLiqVolFlow.Value = -1
      End If
      hyLiqVolFlow.SetModifyState(HYSYS.VariableStatus_enum.vsCalculated)

    ElseIf hyMoleFlow.Value < 1 Then
      If hyLiqVolFlow.Value < 1 Then
        hyMoleFlow.SetModifyState(HYSYS.VariableStatus_enum.vsSpecified)
        hyMoleFlow.Value = 0
        hyMassFlow.SetModifyState(HYSYS.VariableStatus_enum.vsSpecified)
        hyMassFlow.Value = 0
        hyLiqVolFlow.SetModifyState(HYSYS.VariableStatus_enum.vsSpecified)
        hyLiqVolFlow.Value = 0
      Else
        If hyMoleFlow.CanModify = True Then
          hyMoleFlow.Value = -1
        End If
        hyMoleFlow.SetModifyState(HYSYS.VariableStatus_enum.vsCalculated)
        If hyMassFlow.CanModify = True Then
          hyMassFlow.Value = -1
        End If
        hyMassFlow.SetModifyState(HYSYS.VariableStatus_enum.vsCalculated)
      End If
    Else
      If hyLiqVolFlow.CanModify = True Then
        hyLiqVolFlow.Value = -1
      End If
      hyLiqVolFlow.SetModifyState(HYSYS.VariableStatus_enum.vsCalculated)
      If hyMassFlow.CanModify = True Then
        hyMassFlow.Value = -1
      End If
      hyMassFlow.SetModifyState(HYSYS.VariableStatus_enum.vsCalculated)
    End If

    ' Runs after the lock-out blocks, so a property just set to -1 counts as unselected. When
    ' selected, its multiplier and offset become editable and are reloaded from ValArray;
    ' otherwise they are set to calculated while the cache keeps their last values.
    If hyTemperature.Value = 1 Then
      hyTemperatureX.SetModifyState(HYSYS.VariableStatus_enum.vsSpecified)
      hyTemperatureX.Value = ValArray(0, 0)
      hyTemperatureO.SetModifyState(HYSYS.VariableStatus_enum.vsSpecified)
      hyTemperatureO.Value = ValArray(0, 1)
    Else
      hyTemperatureX.SetModifyState(HYSYS.VariableStatus_enum.vsCalculated)
      hyTemperatureO.SetModifyState(HYSYS.VariableStatus_enum.vsCalculated)
    End If

    If hyPressure.Value = 1 Then
      hyPressureX.SetModifyState(HYSYS.VariableStatus_enum.vsSpecified)
      hyPressureX.Value = ValArray(1, 0)
      hyPressureO.SetModifyState(HYSYS.VariableStatus_enum.vsSpecified)
      hyPressureO.Value = ValArray(1, 1)
    Else
      hyPressureX.SetModifyState(HYSYS.VariableStatus_enum.vsCalculated)
      hyPressureO.SetModifyState(HYSYS.VariableStatus_enum.vsCalculated)
    End If

    If hyMoleFlow.Value = 1 Then
      hyMoleFlowX.SetModifyState(HYSYS.VariableStatus_enum.vsSpecified)
      hyMoleFlowX.Value = ValArray(2, 0)
      hyMoleFlowO.SetModifyState(HYSYS.VariableStatus_enum.vsSpecified)
      hyMoleFlowO.Value = ValArray(2, 1)
    Else
      hyMoleFlowX.SetModifyState(HYSYS.VariableStatus_enum.vsCalculated)
      hyMoleFlowO.SetModifyState(HYSYS.VariableStatus_enum.vsCalculated)
    End If

    If hyMassFlow.Value = 1 Then
      hyMassFlowX.SetModifyState(HYSYS.VariableStatus_enum.vsSpecified)
      hyMassFlowX.Value = ValArray(3, 0)
      hyMassFlowO.SetModifyState(HYSYS.VariableStatus_enum.vsSpecified)
      hyMassFlowO.Value = ValArray(3, 1)
    Else
      hyMassFlowX.SetModifyState(HYSYS.VariableStatus_enum.vsCalculated)
      hyMassFlowO.SetModifyState(HYSYS.VariableStatus_enum.vsCalculated)
    End If

    If hyLiqVolFlow.Value = 1 Then
      hyLiqVolFlowX.SetModifyState(HYSYS.VariableStatus_enum.vsSpecified)
      hyLiqVolFlowX.Value = ValArray(4, 0)
      hyLiqVolFlowO.SetModifyState(HYSYS.VariableStatus_enum.vsSpecified)
      hyLiqVolFlowO.Value = ValArray(4, 1)
    Else
      hyLiqVolFlowX.SetModifyState(HYSYS.VariableStatus_enum.vsCalculated)
      hyLiqVolFlowO.SetModifyState(HYSYS.VariableStatus_enum.vsCalculated)
    End If

    ' Each transfer copies from reference to target when the reference value is known, otherwise
    ' back from target to reference, and raises the property's flag when neither is known.
    If hyVapourFraction.Value = 1 Then

      If HyRef.VapourFraction.IsKnown = True Then
        HyTarget.VapourFraction.Calculate(HyRef.VapourFraction.Value, System.Reflection.Missing.Value)
        Errors(3) = False
      ElseIf HyTarget.VapourFraction.IsKnown = True Then
        HyRef.VapourFraction.Calculate(HyTarget.VapourFraction.Value, System.Reflection.Missing.Value)
        Errors(3) = False
      Else
        Errors(3) = True
      End If
    End If

    If hyTemperature.Value = 1 Then
      If hyTemperatureX.IsKnown = True Then
        If hyTemperatureO.IsKnown = True Then
          If HyRef.Temperature.IsKnown = True Then
            ' Target = reference × multiplier + offset in the current temperature units; for
            ' example, 50 × 2 + 10 = 110.
            HyTarget.Temperature.Calculate(HyRef.Temperature.GetValue(TUnits) * _
                                           hyTemperatureX.Value + _
                                           hyTemperatureO.GetValue(TUnits), TUnits)
            Errors(4) = False
          ElseIf HyTarget.Temperature.IsKnown = True Then
            ' The reverse path inverts the same rule, (110 − 10) / 2 = 50; it divides by the
            ' multiplier, so it needs a nonzero multiplier.
            HyRef.Temperature.Calculate((HyTarget.Temperature.GetValue(TUnits) - _
                                         hyTemperatureO.GetValue(TUnits)) / _
                                         hyTemperatureX.Value, TUnits)
            Errors(4) = False
          Else
            Errors(4) = True
          End If
          Errors(6) = False
        Else
          Errors(6) = True
        End If
        Errors(5) = False
      Else
        Errors(5) = True
      End If
      Errors(5) = False
      Errors(6) = False
    End If

    If hyPressure.Value = 1 Then
      If hyPressureX.IsKnown = True Then
        If hyPressureO.IsKnown = True Then
          If HyRef.Pressure.IsKnown = True Then
            ' The offset is read in delta-pressure units while both pressures use absolute units;
            ' a reference of 100 with multiplier 1 and offset 5 gives 105.
            HyTarget.Pressure.Calculate(HyRef.Pressure.GetValue(PUnits) * _
                                        hyPressureX.Value + _
                                        hyPressureO.GetValue(PDUnits), PUnits)
            Errors(7) = False
          ElseIf HyTarget.Pressure.IsKnown = True Then
            HyRef.Pressure.Calculate((HyTarget.Pressure.GetValue(PUnits) - _
                                      hyPressureO.GetValue(PDUnits)) / _
                                      hyPressureX.Value, PUnits)
            Errors(7) = False
          Else
            Errors(7) = True
          End If
          Errors(9) = False
        Else
          Errors(9) = True
        End If
        Errors(8) = False
      Else
        Errors(8) = True
      End If
      Errors(8) = False
      Errors(9) = False
    End If

    If hyMoleFlow.Value = 1 Then
      If hyMoleFlowX.IsKnown = True Then
        If hyMoleFlowO.IsKnown = True Then
          If HyRef.MolarFlow.IsKnown = True Then
            ' Molar flow uses the units held in MUnits, taken from the unit set named Flow.
            HyTarget.MolarFlow.Calculate(HyRef.MolarFlow.GetValue(MUnits) * _
                                         hyMoleFlowX.Value + _
                                         hyMoleFlowO.GetValue(MUnits), MUnits)
            Errors(10) = False
          ElseIf HyTarget.MolarFlow.IsKnown = True Then
            HyRef.MolarFlow.Calculate((HyTarget.MolarFlow.GetValue(MUnits) - _
                                       hyMoleFlowO.GetValue(MUnits)) / _
                                       hyMoleFlowX.Value, MUnits)
            Errors(10) = False
          Else
            Errors(10) = True
          End If
          Errors(12) = False
        Else
          Errors(12) = True
        End If
        Errors(11) = False
      Else
        Errors(11) = True
      End If
      Errors(11) = False
      Errors(12) = False
    End If

    If hyMassFlow.Value = 1 Then

      If hyMassFlowX.IsKnown = True Then
        If hyMassFlowO.IsKnown = True Then
          If HyRef.MassFlow.IsKnown = True Then
            ' Mass flow uses the units held in FUnits, taken from the unit set named Mass Flow.
            HyTarget.MassFlow.Calculate(HyRef.MassFlow.GetValue(FUnits) * _
                                        hyMassFlowX.Value + _
                                        hyMassFlowO.GetValue(FUnits), FUnits)
            Errors(13) = False
          ElseIf HyTarget.MassFlow.IsKnown = True Then
            HyRef.MassFlow.Calculate((HyTarget.MassFlow.GetValue(FUnits) - _
                                      hyMassFlowO.GetValue(FUnits)) / _
                                      hyMassFlowX.Value, FUnits)
            Errors(13) = False
          Else
            Errors(13) = True
          End If
          Errors(15) = False
        Else
          Errors(15) = True
        End If
        Errors(14) = False
      Else
        Errors(14) = True
      End If
      Errors(14) = False
      Errors(15) = False
    End If

    If hyLiqVolFlow.Value = 1 Then
      If hyLiqVolFlowX.IsKnown = True Then
        If hyLiqVolFlowO.IsKnown = True Then
          If HyRef.IdealLiquidVolumeFlow.IsKnown = True Then
            ' Transfers the ideal liquid volume flow, using the units held in VUnits.
            HyTarget.IdealLiquidVolumeFlow.Calculate(HyRef.IdealLiquidVolumeFlow.GetValue(VUnits) * _
                                                     hyLiqVolFlowX.Value + _
                                                     hyLiqVolFlowO.GetValue(VUnits), VUnits)
            Errors(16) = False
          ElseIf HyTarget.IdealLiquidVolumeFlow.IsKnown = True Then
            HyRef.IdealLiquidVolumeFlow.Calculate((HyTarget.IdealLiquidVolumeFlow.GetValue(VUnits) - _
                                                   hyLiqVolFlowO.GetValue(VUnits)) / _
                                                   hyLiqVolFlowX.Value, VUnits)
            Errors(16) = False
          Else
            Errors(16) = True
          End If
          Errors(18) = False
        Else
          Errors(18) = True
        End If
        Errors(17) = False
      Else
        Errors(17) = True
      End If
      Errors(17) = False
      Errors(18) = False
    End If

    ' Enthalpy is copied as is, with no multiplier or offset.
    If hyEnthalpy.Value = 1 Then
      If HyRef.MolarEnthalpy.IsKnown = True Then
        HyTarget.MolarEnthalpy.Calculate(HyRef.MolarEnthalpy.GetValue(HUnits), HUnits)
        Errors(19) = False
      ElseIf HyTarget.MolarEnthalpy.IsKnown = True Then
        HyRef.MolarEnthalpy.Calculate(HyTarget.MolarEnthalpy.GetValue(HUnits), HUnits)
        Errors(19) = False
      Else
        Errors(19) = True
      End If
    End If

    If hyComposition.Value = 1 Then
      ' Only the first component's fraction decides which stream counts as known; the whole
      ' fraction array is then copied in one call.
      If HyRef.ComponentMolarFraction.IsKnown(0) Then
        HyTarget.ComponentMolarFraction.Calculate(HyRef.ComponentMolarFraction.Values, System.Reflection.Missing.Value)
        Errors(20) = False
      ElseIf HyTarget.ComponentMolarFraction.IsKnown(0) Then
        HyRef.ComponentMolarFraction.Calculate(HyTarget.ComponentMolarFraction.Values, System.Reflection.Missing.Value)
        Errors(20) = False
      Else
        Errors(20) = True
      End If
    End If

    ' Completion is judged only when at least one property is selected; otherwise flag 21 asks the
    ' user to choose one.
    If hyVapourFraction.Value = 1 Or hyTemperature.Value = 1 Or _
     hyPressure.Value = 1 Or hyMoleFlow.Value = 1 Or _
     hyMassFlow.Value = 1 Or hyLiqVolFlow.Value = 1 Or _
     hyEnthalpy.Value = 1 Or hyComposition.Value = 1 Then

      ' Starts true and drops to false if any selected property is still unknown on either stream.
      ' Composition differs: it passes when either stream has its first fraction known.
      AllKnown = True
      If hyVapourFraction.Value = 1 Then
        If HyRef.VapourFraction.IsKnown = False Or _
         HyTarget.VapourFraction.IsKnown = False Then
          AllKnown = False
        End If
      End If
      If hyTemperature.Value = 1 Then
        If HyRef.Temperature.IsKnown = False Or _
         HyTarget.Temperature.IsKnown = False Then
          AllKnown = False
        End If
      End If
      If hyPressure.Value = 1 Then
        If HyRef.Pressure.IsKnown = False Or _
         HyTarget.Pressure.IsKnown = False Then
          AllKnown = False
        End If
      End If
      If hyMoleFlow.Value = 1 Then
        If HyRef.MolarFlow.IsKnown = False Or _
         HyTarget.MolarFlow.IsKnown = False Then
          AllKnown = False
        End If
      End If
      If hyMassFlow.Value = 1 Then
        If HyRef.MassFlow.IsKnown = False Or _
         HyTarget.MassFlow.IsKnown = False Then
          AllKnown = False
        End If
      End If
      If hyLiqVolFlow.Value = 1 Then
        If HyRef.IdealLiquidVolumeFlow.IsKnown = False Or _
         HyTarget.IdealLiquidVolumeFlow.IsKnown = False Then
          AllKnown = False
        End If
      End If
      If hyEnthalpy.Value = 1 Then
        If HyRef.MolarEnthalpy.IsKnown = False Or _
         HyTarget.MolarEnthalpy.IsKnown = False Then
          AllKnown = False
        End If
      End If
      If hyComposition.Value = 1 Then
        If Not (HyRef.ComponentMolarFraction.IsKnown(0) Or _
           HyTarget.ComponentMolarFraction.IsKnown(0)) Then
          AllKnown = False
        End If
      End If

      If AllKnown Then
        ' SolveComplete is called only once every selected transfer has a value on both sides, so
        ' a pass with any property unresolved leaves the operation unsolved.
        hyContainer.SolveComplete()
      End If
      Errors(21) = False

    Else
      Errors(21) = True
    End If
    Exit Sub
VBHandler:
    ' Error number 70 resumes at the statement after the one that failed, so the pass carries on;
    ' any other error ends the pass through FatalErrorHandler.
    If Err.Number = 70 Then
      Resume Next
    End If
    FatalErrorHandler("Execute()")
  End Sub

  ''' <summary>
  ''' Refreshes the stream references and the ValArray cache when the user edits a variable,
  ''' identified by its Tag. It returns at once after a fatal error until Execute clears the flag.
  ''' </summary>
  Public Sub VariableChanged(ByVal VariableName As HYSYS.InternalVariableWrapper)
    On Error GoTo VBHandler
    If Errors(0) = True Then Exit Sub

#Region "Flags for missing streams"
    If VariableName.Tag = "RefStream" Then
      With hyContainer
        HyRef = CType(.FindVariable("RefStream").Variable.object, HYSYS.ProcessStream)
      End With
    End If
    If VariableName.Tag = "TargetStream" Then
      With hyContainer
        HyTarget = CType(.FindVariable("TargetStream").Variable.object, HYSYS.ProcessStream)
      End With
    End If
    ' With neither stream connected the cache is left alone; with only one connected it is still
    ' updated.
    If HyRef Is Nothing And HyTarget Is Nothing Then
      Exit Sub
    End If
#End Region
#Region "Load Temps Array with current values"
    'temp values 1
    If VariableName.Tag = "Temperature" Then

      ' Toggling a selection re-reads both the multiplier and the offset, so the cache holds
      ' whatever the X and O variables contain at that moment.
      If hyTemperatureX.IsKnown = True Then
        ValArray(0, 0) = hyTemperatureX.Value
      End If
      If hyTemperatureO.IsKnown = True Then
        ValArray(0, 1) = hyTemperatureO.Value
      End If
    End If

    If VariableName.Tag = "TemperatureX" Then
      ' Editing the multiplier or offset alone updates just its own cell; an unknown value leaves
      ' the previous cache entry in place.
      If hyTemperatureX.IsKnown = True Then
        ValArray(0, 0) = hyTemperatureX.Value
      End If
    End If

    If VariableName.Tag = "TemperatureO" Then
      If hyTemperatureO.IsKnown = True Then
        ValArray(0, 1) = hyTemperatureO.Value
      End If
    End If

    'pressure values 2
    If VariableName.Tag = "Pressure" Then

      ' Pressure, mole flow, mass flow and liquid volume flow follow the same pattern in rows 1 to
      ' 4.
      If hyPressureX.IsKnown = True Then
        ValArray(1, 0) = hyPressureX.Value
      End If
      If hyPressureO.IsKnown = True Then
        ValArray(1, 1) = hyPressureO.Value
      End If
    End If

    If VariableName.Tag = "PressureX" Then
      If hyPressureX.IsKnown = True Then
        ValArray(1, 0) = hyPressureX.Value
      End If
    End If

    If VariableName.Tag = "PressureO" Then
      If hyPressureO.IsKnown = True Then
        ValArray(1, 1) = hyPressureO.Value
      End If
    End If

    'Mole Flow values 3
    If VariableName.Tag = "MoleFlow" Then

      If hyMoleFlowX.IsKnown = True Then
        ValArray(2, 0) = hyMoleFlowX.Value
      End If
      If hyMoleFlowO.IsKnown = True Then
        ValArray(2, 1) = hyMoleFlowO.Value
      End If
    End If

    If VariableName.Tag = "MoleFlowX" Then
      If hyMoleFlowX.IsKnown = True Then
        ValArray(2, 0) = hyMoleFlowX.Value
      End If
    End If

    If VariableName.Tag = "MoleFlowO" Then
      If hyMoleFlowO.IsKnown = True Then
        ValArray(2, 1) = hyMoleFlowO.Value
      End If
    End If

    'Mass Flow values 4
    If VariableName.Tag = "MassFlow" Then

      If hyMassFlowX.IsKnown = True Then
        ValArray(3, 0) = hyMassFlowX.Value
      End If
      If hyMassFlowO.IsKnown = True Then
        ValArray(3, 1) = hyMassFlowO.Value
      End If
    End If

    If VariableName.Tag = "MassFlowX" Then
      If hyMassFlowX.IsKnown = True Then
        ValArray(3, 0) = hyMassFlowX.Value
      End If
    End If

    If VariableName.Tag = "MassFlowO" Then
      If hyMassFlowO.IsKnown = True Then
        ValArray(3, 1) = hyMassFlowO.Value
      End If
    End If

    'Liq Vol Flow values 5
    If VariableName.Tag = "VolFlow" Then

      If hyLiqVolFlowX.IsKnown = True Then
        ValArray(4, 0) = hyLiqVolFlowX.Value
      End If
      If hyLiqVolFlowO.IsKnown = True Then
        ValArray(4, 1) = hyLiqVolFlowO.Value
      End If
    End If

    If VariableName.Tag = "VolFlowX" Then
      If hyLiqVolFlowX.IsKnown = True Then
        ValArray(4, 0) = hyLiqVolFlowX.Value
      End If
    End If

    If VariableName.Tag = "VolFlowO" Then
      If hyLiqVolFlowO.IsKnown = True Then
        ValArray(4, 1) = hyLiqVolFlowO.Value
      End If
    End If
#End Region
    Exit Sub
VBHandler:
    ' Any runtime error here raises the fatal flag, which then blocks this method until the next
    ' Execute.
    FatalErrorHandler("VariableChanged()")
  End Sub

  ''' <summary>
  ''' Does nothing when the host signals a basis change.
  ''' </summary>
  Public Sub BasisChanged()

  End Sub

  ''' <summary>
  ''' Clears the stream and container references before the forced collection below, so those
  ''' wrappers are no longer reachable from this object when it runs.
  ''' </summary>
  Public Sub Terminate()
    'dereference objects
    HyRef = Nothing
    HyTarget = Nothing
    hyContainer = Nothing

    ' with hysys 3.2 we need to call the garbage collector
    System.GC.Collect()
    System.GC.WaitForPendingFinalizers()

  End Sub

  ''' <summary>
  ''' Reports at most one condition. Flags are checked in index order and the first one set is added
  ''' and ends the method, so a fatal error hides everything else and a missing stream hides missing
  ''' values.
  ''' </summary>
  Public Sub StatusQuery(ByRef Status As HYSYS.ObjectStatus)

#Region "Class Status"

    On Error GoTo VBHandler
    ' Returns before Initialize has bound the container, and while the operation is ignored.
    If hyContainer Is Nothing Then Exit Sub
    If hyContainer.ExtensionInterface.IsIgnored = True Then Exit Sub
    'Missing Info.
    If Errors(0) = True Then
      Status.AddStatusCondition(HYSYS.StatusLevel_enum. _
      slMissingRequiredInformation, 0, "Fatal Error")
      Exit Sub
    End If
    If Errors(1) = True Then
      Status.AddStatusCondition(HYSYS.StatusLevel_enum. _
      slMissingRequiredInformation, 1, "Reference Stream Required")
      Exit Sub
    End If
    If Errors(2) = True Then
      Status.AddStatusCondition(HYSYS.StatusLevel_enum. _
      slMissingRequiredInformation, 2, "Target Stream Required")
      Exit Sub
    End If
    If Errors(3) = True Then
      Status.AddStatusCondition(HYSYS.StatusLevel_enum. _
      slMissingRequiredInformation, 3, "Vapour Fraction Value Required")
      Exit Sub
    End If
    If Errors(4) = True Then
      Status.AddStatusCondition(HYSYS.StatusLevel_enum. _
      slMissingRequiredInformation, 4, "Temperature Value Required")
      Exit Sub
    End If
    If Errors(5) = True Then
      Status.AddStatusCondition(HYSYS.StatusLevel_enum. _
      slMissingRequiredInformation, 5, "Temperature Multiplier Value Required")
      Exit Sub
    End If
    If Errors(6) = True Then
      Status.AddStatusCondition(HYSYS.StatusLevel_enum. _
      slMissingRequiredInformation, 6, "Temperature Offset Value Required")
      Exit Sub
    End If
    If Errors(7) = True Then
      Status.AddStatusCondition(HYSYS.StatusLevel_enum. _
      slMissingRequiredInformation, 7, "Pressure Value Required")
      Exit Sub
    End If
    If Errors(8) = True Then
      Status.AddStatusCondition(HYSYS.StatusLevel_enum. _
      slMissingRequiredInformation, 8, "Pressure Multiplier Value Required")
      Exit Sub
    End If
    If Errors(9) = True Then
      Status.AddStatusCondition(HYSYS.StatusLevel_enum. _
      slMissingRequiredInformation, 9, "Pressure Offset Value Required")
      Exit Sub
    End If
    If Errors(10) = True Then
      Status.AddStatusCondition(HYSYS.StatusLevel_enum. _
      slMissingRequiredInformation, 10, "Molar Flow Value Required")
      Exit Sub
    End If
    If Errors(11) = True Then
      Status.AddStatusCondition(HYSYS.StatusLevel_enum. _
      slMissingRequiredInformation, 11, "Molar Flow Multiplier Value Required")
      Exit Sub
    End If
    If Errors(12) = True Then
      Status.AddStatusCondition(HYSYS.StatusLevel_enum. _
      slMissingRequiredInformation, 12, "Molar Flow Offset Value Required")
      Exit Sub
    End If
    If Errors(13) = True Then
      Status.AddStatusCondition(HYSYS.StatusLevel_enum. _
      slMissingRequiredInformation, 13, "Mass Flow Value Required")
      Exit Sub
    End If
    If Errors(14) = True Then
      Status.AddStatusCondition(HYSYS.StatusLevel_enum. _
      slMissingRequiredInformation, 14, "Mass Flow Multiplier Value Required")
      Exit Sub
    End If
    If Errors(15) = True Then
      Status.AddStatusCondition(HYSYS.StatusLevel_enum. _
      slMissingRequiredInformation, 15, "Mass Flow Offset Value Required")
      Exit Sub
    End If
    If Errors(16) = True Then
      Status.AddStatusCondition(HYSYS.StatusLevel_enum. _
      slMissingRequiredInformation, 16, "Liq Vol Flow Value Required")
      Exit Sub
    End If
    If Errors(17) = True Then
      Status.AddStatusCondition(HYSYS.StatusLevel_enum. _
      slMissingRequiredInformation, 17, "Liq Vol Flow Multiplier Value Required")
      Exit Sub
    End If
    If Errors(18) = True Then
      Status.AddStatusCondition(HYSYS.StatusLevel_enum. _
      slMissingRequiredInformation, 18, "Liq Vol Flow Offset Value Required")
      Exit Sub
    End If
    If Errors(19) = True Then
      Status.AddStatusCondition(HYSYS.StatusLevel_enum. _
      slMissingRequiredInformation, 19, "Molar Enthalpy Value Required")
      Exit Sub
    End If
    If Errors(20) = True Then
      Status.AddStatusCondition(HYSYS.StatusLevel_enum. _
      slMissingRequiredInformation, 20, "Compositions Required")
      Exit Sub
    End If
    If Errors(21) = True Then
      Status.AddStatusCondition(HYSYS.StatusLevel_enum. _
      slMissingRequiredInformation, 21, "Please Select Transfer Information")
      Exit Sub
    End If
    Exit Sub
VBHandler:
    ' Errors here are only traced; the fatal flag is not raised, so status reporting does not
    ' change the operation's state.
    hyContainer.Trace("Error in StatusQuery procedure", False)
    hyContainer.Trace("Number: " & CStr(Err.Number), False)
    hyContainer.Trace("Description: " & Err.Description, False)


#End Region

  End Sub
#End Region
#Region "External Subroutines and Functions"

  ''' <summary>
  ''' Recomputes the flags from the current selections without transferring anything; Initialize
  ''' calls it for a recalled case. It stops at the first missing item, so later flags stay cleared,
  ''' and returns True only when nothing is missing; Initialize uses the flags, not the return
  ''' value.
  ''' </summary>
  Private Function InputCheck() As Boolean
    Dim AnyMissing As Boolean = False
    Dim ErrCount As Int16
    For ErrCount = 0 To 21
      Errors(ErrCount) = False
    Next

    'Stream Input Check
    If HyRef Is Nothing Then
      Errors(1) = True
      AnyMissing = True
    Else
      Errors(1) = False
      If HyTarget Is Nothing Then
        Errors(2) = True
        AnyMissing = True
      Else
        Errors(2) = False

        ' Each check mirrors the transfer in Execute. A property passes if its value is known on
        ' either stream, and for adjustable properties only if the multiplier and offset are also
        ' known.
        If hyVapourFraction.Value = 1 Then
          If HyRef.VapourFraction.IsKnown = True Then
            Errors(3) = False
          ElseIf HyTarget.VapourFraction.IsKnown = True Then
            Errors(3) = False
          Else
            Errors(3) = True
            AnyMissing = True
            GoTo ReturnResult
          End If
        End If

        If hyTemperature.Value = 1 Then
          If hyTemperatureX.IsKnown = True Then
            If hyTemperatureO.IsKnown = True Then
              If HyRef.Temperature.IsKnown = True Then
                Errors(4) = False
              ElseIf HyTarget.Temperature.IsKnown = True Then
                Errors(4) = False
              Else
                Errors(4) = True
                AnyMissing = True
                GoTo ReturnResult
              End If

              Errors(6) = False
            Else
              Errors(6) = True
              AnyMissing = True
              GoTo ReturnResult
            End If
            Errors(5) = False
          Else
            Errors(5) = True
            AnyMissing = True
            GoTo ReturnResult
          End If
        Else
          Errors(5) = False
          Errors(6) = False
        End If

        If hyPressure.Value = 1 Then
          If hyPressureX.IsKnown = True Then
            If hyPressureO.IsKnown = True Then
              If HyRef.Pressure.IsKnown = True Then
                Errors(7) = False
              ElseIf HyTarget.Pressure.IsKnown = True Then
                Errors(7) = False
              Else
                Errors(7) = True
                AnyMissing = True
                GoTo ReturnResult
              End If

              Errors(9) = False
            Else
              Errors(9) = True
              AnyMissing = True
              GoTo ReturnResult
            End If
            Errors(8) = False
          Else
            Errors(8) = True
            AnyMissing = True
            GoTo ReturnResult
          End If
        End If

        If hyMoleFlow.Value = 1 Then
          If hyMoleFlowX.IsKnown = True Then
            If hyMoleFlowO.IsKnown = True Then
              If HyRef.MolarFlow.IsKnown = True Then
                Errors(10) = False
              ElseIf HyTarget.MolarFlow.IsKnown = True Then
                Errors(10) = False
              Else
                Errors(10) = True
                AnyMissing = True
                GoTo ReturnResult
              End If

              Errors(12) = False
            Else
              Errors(12) = True
              AnyMissing = True
              GoTo ReturnResult
            End If
            Errors(11) = False
          Else
            Errors(11) = True
            AnyMissing = True
            GoTo ReturnResult
          End If
        End If

        If hyMassFlow.Value = 1 Then
          If hyMassFlowX.IsKnown = True Then
            If hyMassFlowO.IsKnown = True Then
              If HyRef.MassFlow.IsKnown = True Then
                Errors(13) = False
              ElseIf HyTarget.MassFlow.IsKnown = True Then
                Errors(13) = False
              Else
                Errors(13) = True
                AnyMissing = True
                GoTo ReturnResult
              End If

              Errors(15) = False
            Else
              Errors(15) = True
              AnyMissing = True
              GoTo ReturnResult
            End If
            Errors(14) = False
          Else
            Errors(14) = True
            AnyMissing = True
            GoTo ReturnResult
          End If
        End If

        If hyLiqVolFlow.Value = 1 Then
          If hyLiqVolFlowX.IsKnown = True Then
            If hyLiqVolFlowO.IsKnown = True Then
              If HyRef.IdealLiquidVolumeFlow.IsKnown = True Then
                Errors(16) = False
              ElseIf HyTarget.IdealLiquidVolumeFlow.IsKnown = True Then
                Errors(16) = False
              Else
                Errors(16) = True
                AnyMissing = True
                GoTo ReturnResult
              End If

              Errors(18) = False
            Else
              Errors(18) = True
              AnyMissing = True
              GoTo ReturnResult
            End If
            Errors(17) = False
          Else
            Errors(17) = True
            AnyMissing = True
            GoTo ReturnResult
          End If

        End If

        If hyEnthalpy.Value = 1 Then
          If HyRef.MolarEnthalpy.IsKnown = True Then
            Errors(19) = False
          ElseIf HyTarget.MolarEnthalpy.IsKnown = True Then
            Errors(19) = False
          Else
            Errors(19) = True
            AnyMissing = True
            GoTo ReturnResult
          End If
        End If

        If hyComposition.Value = 1 Then
          If HyRef.ComponentMolarFraction.IsKnown(0) Then
            Errors(20) = False
          ElseIf HyTarget.ComponentMolarFraction.IsKnown(0) Then
            Errors(20) = False
          Else
            Errors(20) = True
            AnyMissing = True
            GoTo ReturnResult
          End If
        End If

        ' Reached only when every selected property passed its check; raises flag 21 when nothing
        ' is selected at all.
        If hyVapourFraction.Value = 1 Or hyTemperature.Value = 1 Or _
         hyPressure.Value = 1 Or hyMoleFlow.Value = 1 Or _
         hyMassFlow.Value = 1 Or hyLiqVolFlow.Value = 1 Or _
         hyEnthalpy.Value = 1 Or hyComposition.Value = 1 Then

          Errors(21) = False

        Else
          Errors(21) = True
        End If
      End If
    End If

ReturnResult:
    If AnyMissing Then
      Return False
    Else
      Return True
    End If
  End Function

  ''' <summary>
  ''' Traces the procedure name and the current Err details when a container exists, then raises
  ''' flag 0. It is meant to be called from an error handler, where Err still describes the failure.
  ''' </summary>
  Private Sub FatalErrorHandler(ByVal ProcedureName As String)
    If Not hyContainer Is Nothing Then
      hyContainer.Trace(hyContainer.name & " FATAL ERROR, in procedure " & ProcedureName, False)
      hyContainer.Trace("Error Number: " & CStr(Err.Number), False)
      hyContainer.Trace("Error Description: " & Err.Description, False)
      hyContainer.Trace("Error Source: " & Err.Source, False)
    End If
    ' Raised even without a container, so VariableChanged stops handling edits after the failure.
    Errors(0) = True

  End Sub

  ''' <summary>
  ''' Reads the current display-unit names for the seven unit sets the transfers use, by matching
  ''' each set's name in the host's unit conversion manager.
  ''' </summary>
  Private Sub GetCurrentUnits()
    Dim UnitCol As HYSYS.UnitConversionSetManager = hyContainer.SimulationCase.Application.UnitConversionSetManager
    Dim hyUnitSet As HYSYS.UnitConversionSet

    'Get current hysys units values

    Dim UnitsFound As Int16

    For Each hyUnitSet In UnitCol
      ' Stops scanning once seven matches have been counted. A set whose name never appears leaves
      ' its unit variable with its previous value, which is Nothing on the first call.
      If UnitsFound >= 7 Then Exit For
      Select Case hyUnitSet.name
        Case "Temperature"
          TUnits = hyUnitSet.CurrentDisplayUnit.name
          UnitsFound += 1
        Case "Pressure"
          PUnits = hyUnitSet.CurrentDisplayUnit.name
          UnitsFound += 1
        Case "Delta Pressure"
          PDUnits = hyUnitSet.CurrentDisplayUnit.name
          UnitsFound += 1
        Case "Flow"
          ' The set named Flow supplies the molar-flow unit, and the set named Mass Flow supplies
          ' FUnits.
          MUnits = hyUnitSet.CurrentDisplayUnit.name
          UnitsFound += 1
        Case "Mass Flow"
          FUnits = hyUnitSet.CurrentDisplayUnit.name
          UnitsFound += 1
        Case "Liq. Vol. Flow"
          VUnits = hyUnitSet.CurrentDisplayUnit.name
          UnitsFound += 1
        Case "Molar Enthalpy"
          HUnits = hyUnitSet.CurrentDisplayUnit.name
          UnitsFound += 1
      End Select
    Next

  End Sub

#End Region

End Class
End Namespace
