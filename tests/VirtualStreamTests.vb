' One test for each job of the operation, through the stand-in simulator as it calls the operation,
' then the rules those jobs rest on.
Public Class VirtualStreamTests
    ''' <summary>
    ''' xUnit makes a new instance for each test, so every test starts from a fresh simulator,
    ''' container and operation.
    ''' </summary>
    ReadOnly Sim As New Stubs.Simulator()

    Private Function Codes() As Integer()
        Return Sim.Status().Select(Function(c) c.Code).ToArray()
    End Function

    ''' <summary>
    ''' Sets each tick box to 1 through Edit, so the operation gets VariableChanged for each;
    ''' editing to 0 unticks, as UntickingReleasesTheLockedBoxes does.
    ''' </summary>
    Private Sub Tick(ByVal ParamArray tags As String())
        For Each tag In tags
            Sim.Edit(tag, 1)
        Next
    End Sub

    ' Jobs

    <Fact>
    Public Sub AddingToACaseReturnsTheVersionAndSetsTheDefaults()
        ' A new case: the test expects this version number, tick boxes and offsets at 0, and the
        ' five multipliers at 1.
        Assert.Equal(110395, Sim.Initialize(False))
        For Each tag In {"VapourFraction", "Temperature", "Pressure", "MoleFlow", "MassFlow", "VolFlow", "MolarEnthalpy", "Composition",
                         "TemperatureO", "PressureO", "MoleFlowO", "MassFlowO", "VolFlowO", "enmWorksheetPly"}
            Assert.Equal(0.0, CDbl(Sim.Variable(tag).Value))
        Next
        For Each tag In {"TemperatureX", "PressureX", "MoleFlowX", "MassFlowX", "VolFlowX"}
            Assert.Equal(1.0, CDbl(Sim.Variable(tag).Value))
        Next
    End Sub

    <Fact>
    Public Sub ReopeningACaseKeepsStoredValuesLoadsTheCacheAndRebuildsTheStatus()
        ' SetValue stores without VariableChanged, as a saved case would hold Temperature ticked,
        ' multiplier 2 and offset 3 before the recall.
        Sim.SetValue("Temperature", 1)
        Sim.SetValue("TemperatureX", 2)
        Sim.SetValue("TemperatureO", 3)
        Assert.Equal(110395, Sim.Initialize(True))
        Assert.Equal(1.0, CDbl(Sim.Variable("Temperature").Value))
        ' Temperature is ticked but neither stream knows it yet, so the rebuilt status is code 4.
        Assert.Equal({4}, Codes())
        Sim.Ref.Temperature.Calculate(10.0, "C")
        Assert.True(Sim.Solve())
        ' 10 C times 2 plus 3 gives 23 C.
        Assert.Equal(23.0, CDbl(Sim.Target.Temperature.GetValue("C")), 9)
    End Sub

    <Fact>
    Public Sub SolvingCopiesTickedPropertiesFromTheReference()
        Sim.Initialize(False)
        Tick("Temperature", "VapourFraction", "Composition")
        ' Multiplier 1.1 and offset 5: 50 × 1.1 + 5 = 60 C, checked below.
        Sim.Edit("TemperatureX", 1.1)
        Sim.Edit("TemperatureO", 5)
        Sim.Ref.Temperature.Calculate(50.0, "C")
        Sim.Ref.VapourFraction.Calculate(0.25)
        Sim.Ref.ComponentMolarFraction.Calculate(New Double() {0.2, 0.8})
        Assert.True(Sim.Solve())
        Assert.Equal(60.0, CDbl(Sim.Target.Temperature.GetValue("C")), 9)
        ' Vapour fraction and composition have no multiplier or offset tags, so they arrive
        ' unchanged.
        Assert.Equal(0.25, CDbl(Sim.Target.VapourFraction.Value))
        Assert.Equal({0.2, 0.8}, CType(Sim.Target.ComponentMolarFraction.Values, Double()))
        Assert.Empty(Sim.Status())
    End Sub

    <Fact>
    Public Sub SolvingBackFillsAnUnknownReference()
        Sim.Initialize(False)
        Tick("Temperature")
        Sim.Edit("TemperatureX", 1.1)
        Sim.Edit("TemperatureO", 5)
        ' Only Target is known, so Ref is filled by undoing the transfer: (60 - 5) / 1.1 = 50 C.
        Sim.Target.Temperature.Calculate(60.0, "C")
        Assert.True(Sim.Solve())
        Assert.Equal(50.0, CDbl(Sim.Ref.Temperature.GetValue("C")), 9)
    End Sub

    <Fact>
    Public Sub TickBoxesLockTheirRivalsAndFreeOnlyTheirOwnMultipliers()
        Sim.Initialize(False)
        Tick("VapourFraction", "Temperature", "MassFlow")
        Sim.Solve()
        ' Vapour fraction and temperature ticked lock pressure and enthalpy, the mass flow locks
        ' the other two flows, and pressure's unticked multiplier and offset stay locked too.
        For Each tag In {"Pressure", "MolarEnthalpy", "MoleFlow", "VolFlow", "PressureX", "PressureO"}
            Assert.False(Sim.Variable(tag).CanModify, tag)
        Next
        For Each tag In {"Pressure", "MolarEnthalpy", "MoleFlow", "VolFlow"}
            Assert.Equal(-1.0, CDbl(Sim.Variable(tag).Value))
        Next
        For Each tag In {"TemperatureX", "TemperatureO", "MassFlowX", "MassFlowO"}
            Assert.True(Sim.Variable(tag).CanModify, tag)
        Next
    End Sub

    <Fact>
    Public Sub EditedMultipliersAndOffsetsReachTheNextSolve()
        Sim.Initialize(False)
        Tick("MassFlow")
        Sim.Edit("MassFlowX", 2)
        Sim.Edit("MassFlowO", 10)
        Sim.Ref.MassFlow.Calculate(100.0, "kg/h")
        Sim.Solve()
        ' 100 kg/h × 2 + 10 = 210 kg/h, and the edited multiplier is still 2 after the solve.
        Assert.Equal(210.0, CDbl(Sim.Target.MassFlow.GetValue("kg/h")), 9)
        Assert.Equal(2.0, CDbl(Sim.Variable("MassFlowX").Value))
    End Sub

    <Fact>
    Public Sub StatusReportsTheLowestRaisedFlagOnlyOnceInitialized()
        Assert.Empty(Sim.Status())
        Sim.Initialize(False)
        Sim.Solve()
        ' With nothing ticked the only condition is code 21.
        Assert.Equal({21}, Codes())
        Tick("Temperature", "Pressure")
        Assert.False(Sim.Solve())
        ' Temperature (4) and pressure (7) are both missing, but only the lowest code is reported.
        Assert.Equal({(4, "Temperature Value Required")}, Sim.Status())
    End Sub

    <Fact>
    Public Sub AnErrorIsTracedWithTheOperationsNameAndRaisesTheFatalFlag()
        ' FindVariable now returns Nothing for VolFlowO, which makes Initialize fail yet still
        ' return the version.
        Sim.Container.Variables.Remove("VolFlowO")
        Assert.Equal(110395, Sim.Initialize(False))
        Assert.Equal("VS-100 FATAL ERROR, in procedure Initialize()", Sim.Container.Traces(0))
        Assert.Equal({(0, "Fatal Error")}, Sim.Status())
    End Sub

    <Fact>
    Public Sub TerminateDropsTheContainerSoNothingIsReported()
        Sim.Initialize(False)
        Sim.Solve()
        Sim.Close()
        ' After Terminate the operation adds no condition.
        Assert.Empty(Sim.Status())
    End Sub

    ' Rules

    <Theory>
    <InlineData("VapourFraction,Pressure", "Temperature,MolarEnthalpy")>
    <InlineData("Temperature,Pressure", "VapourFraction,MolarEnthalpy")>
    <InlineData("MolarEnthalpy,Pressure", "VapourFraction,Temperature")>
    <InlineData("VolFlow", "MoleFlow,MassFlow")>
    <InlineData("MoleFlow", "MassFlow,VolFlow")>
    Public Sub EachTickLocksItsRivals(ByVal ticked As String, ByVal locked As String)
        ' In each row, two state properties ticked lock the other two, and one flow ticked locks
        ' the other flows, at -1 and read-only after a solve.
        Sim.Initialize(False)
        Tick(ticked.Split(","c))
        Sim.Solve()
        For Each tag In locked.Split(","c)
            Assert.Equal(-1.0, CDbl(Sim.Variable(tag).Value))
            Assert.False(Sim.Variable(tag).CanModify, tag)
        Next
    End Sub

    <Fact>
    Public Sub UntickingReleasesTheLockedBoxes()
        Sim.Initialize(False)
        Tick("VapourFraction", "Temperature", "MassFlow")
        Sim.Solve()
        For Each tag In {"VapourFraction", "Temperature", "MassFlow"}
            ' Editing each tick box to 0 unticks it.
            Sim.Edit(tag, 0)
        Next
        Sim.Solve()
        For Each tag In {"VapourFraction", "Temperature", "Pressure", "MolarEnthalpy", "MoleFlow", "MassFlow", "VolFlow"}
            ' All seven boxes are back to 0 and editable, including those that were locked at -1.
            Assert.Equal(0.0, CDbl(Sim.Variable(tag).Value))
            Assert.True(Sim.Variable(tag).CanModify, tag)
        Next
    End Sub

    <Fact>
    Public Sub TransfersWorkInTheCurrentDisplayUnits()
        ' Display units are switched before Initialize and the transfer must use them: in kelvin
        ' 323.15 × 2 = 646.3 K, whereas doubling 50 C would give 100 C = 373.15 K.
        Sim.Case.UnitConversionSetManager("Temperature").DisplayUnit = Sim.Case.UnitConversionSetManager("Temperature").Units("K")
        Sim.Case.UnitConversionSetManager("Flow").DisplayUnit = Sim.Case.UnitConversionSetManager("Flow").Units("lbmole/hr")
        Sim.Initialize(False)
        Tick("Temperature", "MoleFlow")
        Sim.Edit("TemperatureX", 2)
        Sim.Edit("MoleFlowO", 1)
        Sim.Ref.Temperature.Calculate(323.15, "K")
        Sim.Ref.MolarFlow.Calculate(10.0, "lbmole/hr")
        Sim.Solve()
        Assert.Equal(646.3, CDbl(Sim.Target.Temperature.GetValue("K")), 9)
        ' 10 lbmole/hr + 1 = 11 lbmole/hr, since the offset is applied in the display unit.
        Assert.Equal(11.0, CDbl(Sim.Target.MolarFlow.GetValue("lbmole/hr")), 9)
    End Sub

    <Fact>
    Public Sub TheReferenceWinsWhenBothStreamsAreKnown()
        Sim.Initialize(False)
        Tick("Pressure", "MolarEnthalpy", "Composition")
        ' Both streams know the pressure, so Ref's 200 kPa overwrites Target's 100; enthalpy and
        ' composition are known only in Target and flow back to Ref.
        Sim.Ref.Pressure.Calculate(200.0, "kPa")
        Sim.Target.Pressure.Calculate(100.0, "kPa")
        Sim.Target.MolarEnthalpy.Calculate(-1000.0, "kJ/kgmole")
        Sim.Target.ComponentMolarFraction.Calculate(New Double() {1.0})
        Assert.True(Sim.Solve())
        Assert.Equal(200.0, CDbl(Sim.Target.Pressure.GetValue("kPa")), 9)
        Assert.Equal(-1000.0, CDbl(Sim.Ref.MolarEnthalpy.GetValue("kJ/kgmole")), 9)
        Assert.Equal({1.0}, CType(Sim.Ref.ComponentMolarFraction.Values, Double()))
    End Sub

    <Theory>
    <InlineData("VapourFraction", 3, "Vapour Fraction Value Required")>
    <InlineData("Temperature", 4, "Temperature Value Required")>
    <InlineData("Pressure", 7, "Pressure Value Required")>
    <InlineData("MoleFlow", 10, "Molar Flow Value Required")>
    <InlineData("MassFlow", 13, "Mass Flow Value Required")>
    <InlineData("VolFlow", 16, "Liq Vol Flow Value Required")>
    <InlineData("MolarEnthalpy", 19, "Molar Enthalpy Value Required")>
    <InlineData("Composition", 20, "Compositions Required")>
    Public Sub ATickedPropertyThatNeitherStreamKnowsIsReported(ByVal tag As String, ByVal code As Integer, ByVal text As String)
        Sim.Initialize(False)
        Tick(tag)
        ' Ticked but unknown in both streams: the solve is not completed, and the property's own
        ' code is the only condition.
        Assert.False(Sim.Solve())
        Assert.Equal({(code, text)}, Sim.Status())
    End Sub

    <Fact>
    Public Sub AMissingStreamIsReportedBeforeAnythingElse()
        Sim.Initialize(False)
        Tick("Temperature")
        Sim.Edit("TargetStream", Nothing)
        ' A detached Target gives code 2, but once Ref is detached too, only code 1 is reported.
        Sim.Solve()
        Assert.Equal({2}, Codes())
        Sim.Edit("RefStream", Nothing)
        Sim.Solve()
        Assert.Equal({1}, Codes())
    End Sub

    <Theory>
    <InlineData("TemperatureX", 5)>
    <InlineData("TemperatureO", 6)>
    <InlineData("PressureO", 9)>
    <InlineData("RefStream", 1)>
    <InlineData("TargetStream", 2)>
    Public Sub ReopeningReportsWhatIsEmpty(ByVal emptied As String, ByVal code As Integer)
        ' Everything a recalled case needs is stored first, then one value is emptied: NaN for a
        ' real, a detached stream for an attachment.
        For Each tag In {"Temperature", "Pressure", "TemperatureX", "PressureX"}
            Sim.SetValue(tag, 1)
        Next
        Sim.SetValue("TemperatureO", 0)
        Sim.SetValue("PressureO", 0)
        Sim.Ref.Temperature.Calculate(50.0, "C")
        Sim.SetValue(emptied, Nothing)
        Sim.Initialize(True)
        Assert.Equal({code}, Codes())
    End Sub

    <Fact>
    Public Sub AnEmptyStoredMultiplierFallsBackToOne()
        ' TemperatureX is never set, so it is NaN when the case is recalled.
        Sim.SetValue("Temperature", 1)
        Sim.SetValue("TemperatureO", 5)
        Sim.Initialize(True)
        Sim.Ref.Temperature.Calculate(50.0, "C")
        Sim.Solve()
        ' An empty multiplier is taken as 1: 50 × 1 + 5 = 55 C, and 1 is written back to
        ' TemperatureX.
        Assert.Equal(55.0, CDbl(Sim.Target.Temperature.GetValue("C")), 9)
        Assert.Equal(1.0, CDbl(Sim.Variable("TemperatureX").Value))
    End Sub

    <Fact>
    Public Sub AnEditWithBothStreamsRemovedIsNotCached()
        Sim.Initialize(False)
        Tick("Temperature")
        Sim.Edit("RefStream", Nothing)
        Sim.Edit("TargetStream", Nothing)
        ' Made while both streams are detached, this edit does not last: after they are
        ' reattached, the solve leaves TemperatureX at 1.
        Sim.Edit("TemperatureX", 3)
        Sim.Edit("RefStream", Sim.Ref)
        Sim.Edit("TargetStream", Sim.Target)
        Sim.Solve()
        Assert.Equal(1.0, CDbl(Sim.Variable("TemperatureX").Value))
    End Sub

    <Fact>
    Public Sub AfterAFatalErrorInASolveEditsAreIgnoredUntilTheNextSolve()
        Dim temperature = Sim.Case.UnitConversionSetManager("Temperature")
        ' With the Temperature unit set gone, the transfer of the ticked temperature fails inside
        ' Execute.
        Sim.Case.UnitConversionSetManager.Remove("Temperature")
        Sim.Initialize(False)
        Tick("Temperature")
        Sim.Ref.Temperature.Calculate(50.0, "C")
        Sim.Solve()
        Assert.Equal({0}, Codes())
        Assert.Equal("VS-100 FATAL ERROR, in procedure Execute()", Sim.Container.Traces(0))
        ' This edit comes after the failed solve and is ignored: with the set restored, the next
        ' solve gives 50 × 1 = 50 C.
        Sim.Edit("TemperatureX", 3)
        Sim.Case.UnitConversionSetManager.Add("Temperature", temperature)
        Sim.Solve()
        Assert.Equal(50.0, CDbl(Sim.Target.Temperature.GetValue("C")), 9)
        ' Edits count again after that solve: 50 × 3 = 150 C.
        Sim.Edit("TemperatureX", 3)
        Sim.Solve()
        Assert.Equal(150.0, CDbl(Sim.Target.Temperature.GetValue("C")), 9)
    End Sub

    <Fact>
    Public Sub AnIgnoredOperationTransfersAndReportsNothing()
        Sim.Initialize(False)
        Tick("Temperature")
        ' The container is also the ExtensionInterface, so this flag is what the operation sees.
        Sim.Container.IsIgnored = True
        Sim.Ref.Temperature.Calculate(50.0, "C")
        Assert.False(Sim.Solve())
        Assert.False(CBool(Sim.Target.Temperature.IsKnown))
        Assert.Empty(Sim.Status())
    End Sub
End Class
