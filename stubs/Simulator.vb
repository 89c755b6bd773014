' Stands in for the simulator, which no machine here has (nor COM): it creates the operation by its
' ProgId, hands it a container holding the variables listed beside VirtualStream.vb and two process
' streams, and calls it as the simulator does.
Namespace Stubs

Public Class Simulator
    Public ReadOnly [Case] As New SimulationCase()
    Public ReadOnly Ref As New ProcessStream("Ref", [Case].UnitConversionSetManager)
    Public ReadOnly Target As New ProcessStream("Target", [Case].UnitConversionSetManager)
    Public ReadOnly Container As New Container([Case])
    Public ReadOnly Operation As Object = CreateObject("UnitOpExtn.VirtualStream")

    Public Sub New()
        Container.Variables("RefStream").Variable.Object = Ref
        Container.Variables("TargetStream").Variable.Object = Target
    End Sub

    ''' <summary>
    ''' There is no COM registry here: the class is found by its ProgId attribute.
    ''' </summary>
    Public Shared Function CreateObject(ByVal progId As String) As Object
        Return Activator.CreateInstance(GetType(Simulator).Assembly.GetTypes().Single(
            Function(t) t.GetCustomAttributes(GetType(Runtime.InteropServices.ProgIdAttribute), False).Cast(Of Runtime.InteropServices.ProgIdAttribute)().Any(Function(a) a.Value = progId)))
    End Function

    Public Function Variable(ByVal tag As String) As Object
        Return Container.Variables(tag).Variable
    End Function

    ''' <summary>
    ''' Sets an operation variable as a stored value: Nothing empties it, or detaches a stream.
    ''' </summary>
    Public Sub SetValue(ByVal tag As String, ByVal value As Object)
        If TypeOf Variable(tag) Is Attachment Then
            Variable(tag).Object = value
        Else
            Variable(tag).Value = If(value Is Nothing, Double.NaN, CDbl(value))
        End If
    End Sub

    ''' <summary>
    ''' A user's edit: the value is set, then the operation is told which variable changed.
    ''' </summary>
    Public Sub Edit(ByVal tag As String, ByVal value As Object)
        SetValue(tag, value)
        Operation.VariableChanged(Container.Variables(tag))
    End Sub

    Public Function Initialize(ByVal recalling As Boolean) As Integer
        Return Operation.Initialize(Container, recalling)
    End Function

    ''' <summary>
    ''' Returns whether the operation reported the solve complete.
    ''' </summary>
    Public Function Solve() As Boolean
        Container.Completed = False
        Operation.Execute(False)
        Return Container.Completed
    End Function

    Public Function Status() As List(Of (Code As Integer, Text As String))
        Dim conditions As New StatusList()
        Operation.StatusQuery(conditions)
        Return conditions.Conditions
    End Function

    Public Sub Close()
        Operation.Terminate()
    End Sub
End Class

''' <summary>
''' The operation's container. ExtensionInterface is the container itself, which holds IsIgnored.
''' </summary>
Public Class Container
    Implements HYSYS.ExtnUnitOperationContainer

    Public ReadOnly Variables As New Dictionary(Of String, VariableWrapper)
    Public ReadOnly Traces As New List(Of String)
    Public Completed As Boolean
    Public IsIgnored As Boolean

    Public Sub New(ByVal simulationCase As SimulationCase)
        Me.SimulationCase = simulationCase
        For Each line In IO.File.ReadAllLines(IO.Path.Combine(AppContext.BaseDirectory, "VirtualStream.variables"))
            Dim tagAndKind = line.Split(" "c)
            Variables.Add(tagAndKind(0), New VariableWrapper(tagAndKind(0), If(tagAndKind(1) = "stream", New Attachment(), New OperationVariable())))
        Next
    End Sub

    Public ReadOnly Property name As String = "VS-100" Implements HYSYS.ExtnUnitOperationContainer.name

    Public ReadOnly Property SimulationCase As HYSYS._SimulationCase Implements HYSYS.ExtnUnitOperationContainer.SimulationCase

    Public ReadOnly Property ExtensionInterface As Object Implements HYSYS.ExtnUnitOperationContainer.ExtensionInterface
        Get
            Return Me
        End Get
    End Property

    Public Function FindVariable(ByVal tag As String) As HYSYS.InternalVariableWrapper Implements HYSYS.ExtnUnitOperationContainer.FindVariable
        Dim wrapper As VariableWrapper = Nothing
        Variables.TryGetValue(tag, wrapper)
        Return wrapper
    End Function

    Public Sub SolveComplete() Implements HYSYS.ExtnUnitOperationContainer.SolveComplete
        Completed = True
    End Sub

    Public Sub Trace(ByVal text As String, ByVal flag As Boolean) Implements HYSYS.ExtnUnitOperationContainer.Trace
        Traces.Add(text)
    End Sub
End Class

Public Class VariableWrapper
    Implements HYSYS.InternalVariableWrapper

    Public Sub New(ByVal tag As String, ByVal variable As Object)
        Me.Tag = tag
        Me.Variable = variable
    End Sub

    Public ReadOnly Property Tag As String Implements HYSYS.InternalVariableWrapper.Tag
    Public ReadOnly Property Variable As Object Implements HYSYS.InternalVariableWrapper.Variable
End Class

''' <summary>
''' The case, which also stands for its Application: both give the unit sets.
''' </summary>
Public Class SimulationCase
    Implements HYSYS._SimulationCase

    Public ReadOnly Property UnitConversionSetManager As New UnitSetManager()

    Public ReadOnly Property Application As Object Implements HYSYS._SimulationCase.Application
        Get
            Return Me
        End Get
    End Property

    Public Property name As String = "Case" Implements HYSYS._SimulationCase.name, HYSYS._SimulationCase23.name,
        HYSYS._SimulationCase22.name, HYSYS._SimulationCase21.name, HYSYS._SimulationCase20.name, HYSYS._SimulationCase19.name,
        HYSYS._SimulationCase18.name, HYSYS._SimulationCase17.name, HYSYS._SimulationCase16.name, HYSYS._SimulationCase15.name,
        HYSYS._SimulationCase14.name, HYSYS._SimulationCase13.name, HYSYS._SimulationCase12.name, HYSYS._SimulationCase11.name,
        HYSYS._SimulationCase10.name, HYSYS._SimulationCase9.name, HYSYS._SimulationCase8.name, HYSYS._SimulationCase7.name,
        HYSYS._SimulationCase5.name, HYSYS.__SimulationCase.name, HYSYS._SimulationCase4.name, HYSYS._SimulationCase3.name,
        HYSYS._SimulationCase2.name, HYSYS._SimulationCase1.name, HYSYS._IDocument.name, HYSYS._IRoot.name
End Class

''' <summary>
''' Keeps each status condition that the operation adds.
''' </summary>
Public Class StatusList
    Implements HYSYS.ObjectStatus

    Public ReadOnly Conditions As New List(Of (Code As Integer, Text As String))

    Public Sub AddStatusCondition(ByVal level As HYSYS.StatusLevel_enum, ByVal code As Integer, ByVal text As String) Implements HYSYS.ObjectStatus.AddStatusCondition
        Conditions.Add((code, text))
    End Sub
End Class

End Namespace
