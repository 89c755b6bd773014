' Does the simulator's part, with the stand-in in stubs/, and no more:
'   dotnet run --project example -- [recall] NAME=VALUE ...
' NAME is an operation variable (an empty value empties it or detaches a stream), Ref.PROPERTY or
' Target.PROPERTY a stream property in its display unit, Units.SET the display unit of a unit set.
Module Program
    ''' <summary>
    ''' Names read from each stream with CallByName, in print order; each must be a property of
    ''' Stubs.ProcessStream, and ComponentMolarFraction returns Fractions rather than a single
    ''' value.
    ''' </summary>
    ReadOnly StreamProperties As String() = {"VapourFraction", "Temperature", "Pressure", "MolarFlow", "MassFlow",
                                             "IdealLiquidVolumeFlow", "MolarEnthalpy", "ComponentMolarFraction"}

    Function Main(ByVal args As String()) As Integer
        Dim sim As New Stubs.Simulator()
        Dim recall = args.FirstOrDefault() = "recall"
        Dim version As Integer
        ' A new case is initialised first and each edit is then reported; a recalled case holds its
        ' values before it is initialised.
        If Not recall Then version = sim.Initialize(False)
        For Each setting In args.Skip(If(recall, 1, 0))
            ' The limit of 2 splits at the first "=" only; a setting with no "=" has no second
            ' part, so text is Nothing, which VB string comparison treats like "" and Number turns
            ' into NaN.
            Dim nameAndValue = setting.Split("="c, 2)
            Dim place = nameAndValue(0).Split("."c, 2)
            Dim text = nameAndValue.ElementAtOrDefault(1)
            If place(0) = "Units" Then
                ' Settings apply in order, so a Units setting must come before the stream setting
                ' it should affect; an unknown set or unit name throws KeyNotFoundException.
                Dim unitSet = sim.Case.UnitConversionSetManager(place(1))
                unitSet.DisplayUnit = unitSet.Units(text)
            ElseIf place(0) = "Ref" OrElse place(0) = "Target" Then
                Dim variable = CallByName(If(place(0) = "Ref", sim.Ref, sim.Target), place(1), CallType.Get)
                If TypeOf variable Is Stubs.Fractions Then
                    ' Comma-separated, e.g. "0.2,0.8" becomes {0.2, 0.8}; an empty part becomes
                    ' NaN.
                    variable.Calculate(text.Split(","c).Select(AddressOf Number).ToArray())
                ElseIf variable.Units Is Nothing Then
                    variable.Calculate(Number(text))
                Else
                    ' The number is read in the set's display unit: after Units.Temperature=K,
                    ' Ref.Temperature=323.15 is stored as 323.15 + (-273.15) = 50 C.
                    variable.Calculate(Number(text), variable.Units.DisplayUnit.name)
                End If
            ElseIf sim.Container.Variables.ContainsKey(nameAndValue(0)) Then
                Dim value As Object = Nothing
                If text <> "" Then
                    ' For the two attachments any non-empty text attaches the fixed stream
                    ' (RefStream=x attaches sim.Ref); CObj gives the nested If a common Object
                    ' type.
                    value = If(nameAndValue(0) = "RefStream", sim.Ref, If(nameAndValue(0) = "TargetStream", sim.Target, CObj(Number(text))))
                End If
                ' SetValue only stores; Edit also calls the operation's VariableChanged, which a
                ' recalled case does not get.
                If recall Then sim.SetValue(nameAndValue(0), value) Else sim.Edit(nameAndValue(0), value)
            Else
                Console.Error.WriteLine("unknown name: " & nameAndValue(0))
                Return 2
            End If
        Next
        If recall Then version = sim.Initialize(True)

        Console.WriteLine("Version: " & version)
        PrintStatus("initialize", sim.Status())
        Console.WriteLine("Solve complete: " & sim.Solve())
        PrintStatus("solve", sim.Status())
        For Each line In sim.Container.Traces
            Console.WriteLine("Trace: " & line)
        Next
        For Each wrapper In sim.Container.Variables.Values
            Dim variable = wrapper.Variable
            If TypeOf variable Is Stubs.Attachment Then
                Console.WriteLine(wrapper.Tag & " = " & If(variable.Object Is Nothing, "", variable.Object.name))
            Else
                ' A NaN value prints blank; the suffix follows CanModify, which OperationVariable
                ' starts True and SetModifyState changes.
                Console.WriteLine(wrapper.Tag & " = " & If(variable.IsKnown, Show(variable.Value), "") &
                                  If(variable.CanModify, " (specified)", " (calculated)"))
            End If
        Next
        For Each stream In {sim.Ref, sim.Target}
            For Each name In StreamProperties
                Dim variable = CallByName(stream, name, CallType.Get)
                If TypeOf variable Is Stubs.Fractions Then
                    ' Fractions start as an empty array, so a composition that was never set
                    ' prints no line.
                    If variable.Values.Length > 0 Then
                        Console.WriteLine(stream.name & "." & name & " = " & String.Join(",", CType(variable.Values, Double()).Select(AddressOf Show)))
                    End If
                ElseIf variable.IsKnown AndAlso variable.Units Is Nothing Then
                    Console.WriteLine(stream.name & "." & name & " = " & Show(variable.Value))
                ElseIf variable.IsKnown Then
                    Dim unit = variable.Units.DisplayUnit.name
                    ' Printed in the display unit: a stored 50 C with display K gives (50 -
                    ' (-273.15)) / 1 = 323.15 K.
                    Console.WriteLine(stream.name & "." & name & " = " & Show(variable.GetValue(unit)) & " " & unit)
                End If
            Next
        Next
        sim.Close()
        Return 0
    End Function

    Sub PrintStatus(ByVal stage As String, ByVal conditions As List(Of (Code As Integer, Text As String)))
        If conditions.Count = 0 Then Console.WriteLine("Status after " & stage & ": none")
        For Each condition In conditions
            Console.WriteLine("Status after " & stage & ": " & condition.Code & " """ & condition.Text & """")
        Next
    End Sub

    Function Number(ByVal text As String) As Double
        ' Empty text, and Nothing, which VB compares equal to "", give NaN, the stubs' mark for an
        ' unknown value; the invariant culture makes "1.5" parse the same on any locale.
        Return If(text = "", Double.NaN, Double.Parse(text, Globalization.CultureInfo.InvariantCulture))
    End Function

    Function Show(ByVal value As Double) As String
        ' NaN shows as blank to match Number; otherwise up to ten significant digits, e.g. 1/3
        ' prints 0.3333333333.
        If Double.IsNaN(value) Then Return ""
        Return value.ToString("G10", Globalization.CultureInfo.InvariantCulture)
    End Function
End Module
