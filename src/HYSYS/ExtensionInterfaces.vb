' The interface IDs and enum values in this file are not the simulator's: take them from its type library before the class is registered with the simulator.
Namespace HYSYS

''' <summary>
''' The root of the object chains. Each level below redeclares name at DispId 0.
''' </summary>
<System.Runtime.InteropServices.ComImportAttribute(), System.Runtime.InteropServices.GuidAttribute("49C39B48-6E1E-49F4-94C4-8DE51FE83E83"), System.Runtime.InteropServices.TypeIdentifier(), System.Reflection.DefaultMemberAttribute("name")> _
Public Interface _IRoot
    ''' <summary>
    ''' DispId 0 is the COM default member, so a late-bound read of the object itself yields name;
    ''' DefaultMemberAttribute gives .NET late binding the same default.
    ''' </summary>
    <System.Runtime.InteropServices.DispId(0)> _
    Property name() As <System.Runtime.InteropServices.MarshalAs(System.Runtime.InteropServices.UnmanagedType.BStr)> String
End Interface

''' <summary>
''' Stubs.SimulationCase implements this name together with every other level's, so one property
''' answers them all.
''' </summary>
<System.Runtime.InteropServices.ComImportAttribute(), System.Runtime.InteropServices.GuidAttribute("E4F3F900-FDA9-46DC-8213-4D6ABC00680B"), System.Runtime.InteropServices.TypeIdentifier(), System.Reflection.DefaultMemberAttribute("name")> _
Public Interface _IDocument
    Inherits _IRoot
    ''' <summary>
    ''' Members of a ComImport base interface are not part of the derived interface's vtable, so
    ''' name is declared again here with Shadows.
    ''' </summary>
    <System.Runtime.InteropServices.DispId(0)> _
    Shadows Property name() As <System.Runtime.InteropServices.MarshalAs(System.Runtime.InteropServices.UnmanagedType.BStr)> String
End Interface

<System.Runtime.InteropServices.ComImportAttribute(), System.Runtime.InteropServices.GuidAttribute("AF7F2A1B-4618-4C23-93D3-A1A44B017CC1"), System.Runtime.InteropServices.TypeIdentifier()> _
Public Interface _ICollection
    ''' <summary>
    ''' UnmanagedType.Struct marshals the index as a VARIANT, so a name or a number can be passed;
    ''' Stubs.UnitSet looks the unit up by CStr of it, and the result comes back as IDispatch.
    ''' </summary>
    <System.Runtime.InteropServices.DispId(0)> _
    Default ReadOnly Property Item(<System.Runtime.InteropServices.In(), System.Runtime.InteropServices.MarshalAs(System.Runtime.InteropServices.UnmanagedType.Struct)> ByVal index As Object) As <System.Runtime.InteropServices.MarshalAs(System.Runtime.InteropServices.UnmanagedType.IDispatch)> Object
End Interface

<System.Runtime.InteropServices.ComImportAttribute(), System.Runtime.InteropServices.GuidAttribute("3FB7C45C-477A-43D2-BFB2-B13B842F8A6B"), System.Runtime.InteropServices.TypeIdentifier(), System.Reflection.DefaultMemberAttribute("Value")> _
Public Interface RealVariable
    ''' <summary>
    ''' Stubs.OperationVariable implements this Value together with the other two declarations of
    ''' it.
    ''' </summary>
    <System.Runtime.InteropServices.DispId(0)> _
    Property Value() As Double
End Interface

''' <summary>
''' A real variable of the operation itself. SetModifyState decides whether the user may edit it,
''' which CanModify reports.
''' </summary>
<System.Runtime.InteropServices.ComImportAttribute(), System.Runtime.InteropServices.GuidAttribute("2891AD18-91C4-4561-A1F3-8DC596DEDDF3"), System.Runtime.InteropServices.TypeIdentifier(), System.Reflection.DefaultMemberAttribute("Value")> _
Public Interface InternalRealVariable
    Inherits _InternalRealVariable
    ''' <summary>
    ''' Redeclared at DispId 0 for the same vtable reason as name above.
    ''' </summary>
    <System.Runtime.InteropServices.DispId(0)> _
    Shadows Property Value() As Double
    ''' <summary>
    ''' Stubs.OperationVariable reports it false while Value is NaN.
    ''' </summary>
    ReadOnly Property IsKnown() As Boolean
    ReadOnly Property CanModify() As Boolean
    ''' <summary>
    ''' In Stubs.OperationVariable only vsSpecified makes CanModify true; the tests expect a locked
    ''' rival to report CanModify false.
    ''' </summary>
    Sub SetModifyState(ByVal state As VariableStatus_enum)
    ''' <summary>
    ''' The units arrive as a BSTR; Stubs.OperationVariable ignores them and returns Value
    ''' unchanged.
    ''' </summary>
    Function GetValue(<System.Runtime.InteropServices.MarshalAs(System.Runtime.InteropServices.UnmanagedType.BStr)> ByVal units As String) As Double
End Interface

''' <summary>
''' With no explicit values VB numbers these 0 and 1 in declaration order, and that number is what
''' crosses to the simulator.
''' </summary>
Public Enum VariableStatus_enum
    vsCalculated
    vsSpecified
End Enum

''' <summary>
''' Each property returns a process variable, reached late-bound: IsKnown, Value, GetValue(units)
''' and Calculate(value, units); ComponentMolarFraction has IsKnown(index) and Values instead.
''' </summary>
<System.Runtime.InteropServices.ComImportAttribute(), System.Runtime.InteropServices.GuidAttribute("06A8720B-DE48-46E1-A5A1-AB5CE309EFFF"), System.Runtime.InteropServices.TypeIdentifier(), System.Reflection.DefaultMemberAttribute("name")> _
Public Interface ProcessStream
    Inherits _ProcessStream10
    <System.Runtime.InteropServices.DispId(0)> _
    Shadows Property name() As <System.Runtime.InteropServices.MarshalAs(System.Runtime.InteropServices.UnmanagedType.BStr)> String
    ''' <summary>
    ''' Each property comes back as IDispatch typed Object, which is why callers must bind late; in
    ''' the stubs VapourFraction carries no unit set and the other single-valued properties each
    ''' have one.
    ''' </summary>
    ReadOnly Property VapourFraction() As <System.Runtime.InteropServices.MarshalAs(System.Runtime.InteropServices.UnmanagedType.IDispatch)> Object
    ReadOnly Property Temperature() As <System.Runtime.InteropServices.MarshalAs(System.Runtime.InteropServices.UnmanagedType.IDispatch)> Object
    ReadOnly Property Pressure() As <System.Runtime.InteropServices.MarshalAs(System.Runtime.InteropServices.UnmanagedType.IDispatch)> Object
    ReadOnly Property MolarFlow() As <System.Runtime.InteropServices.MarshalAs(System.Runtime.InteropServices.UnmanagedType.IDispatch)> Object
    ReadOnly Property MassFlow() As <System.Runtime.InteropServices.MarshalAs(System.Runtime.InteropServices.UnmanagedType.IDispatch)> Object
    ReadOnly Property IdealLiquidVolumeFlow() As <System.Runtime.InteropServices.MarshalAs(System.Runtime.InteropServices.UnmanagedType.IDispatch)> Object
    ReadOnly Property MolarEnthalpy() As <System.Runtime.InteropServices.MarshalAs(System.Runtime.InteropServices.UnmanagedType.IDispatch)> Object
    ''' <summary>
    ''' Holds one fraction per component in Values; Stubs.Fractions treats an index past the array's
    ''' end as unknown.
    ''' </summary>
    ReadOnly Property ComponentMolarFraction() As <System.Runtime.InteropServices.MarshalAs(System.Runtime.InteropServices.UnmanagedType.IDispatch)> Object
End Interface

''' <summary>
''' What the simulator hands the extension in Initialize. Variable of a wrapper is reached
''' late-bound: .object for a stream attachment, .Value otherwise.
''' </summary>
<System.Runtime.InteropServices.ComImportAttribute(), System.Runtime.InteropServices.GuidAttribute("8D9299C4-CAC4-4406-9FE4-9DB117916590"), System.Runtime.InteropServices.TypeIdentifier(), System.Reflection.DefaultMemberAttribute("name")> _
Public Interface ExtnUnitOperationContainer
    ''' <summary>
    ''' Stubs.Container answers "VS-100", and the tests expect each fatal-error trace to begin with
    ''' it.
    ''' </summary>
    <System.Runtime.InteropServices.DispId(0)> _
    ReadOnly Property name() As <System.Runtime.InteropServices.MarshalAs(System.Runtime.InteropServices.UnmanagedType.BStr)> String
    ''' <summary>
    ''' Stubs.Container returns Nothing for an unknown tag rather than throwing; the tests expect
    ''' Initialize to trace a fatal error when a listed tag is gone.
    ''' </summary>
    Function FindVariable(<System.Runtime.InteropServices.MarshalAs(System.Runtime.InteropServices.UnmanagedType.BStr)> ByVal tag As String) As InternalVariableWrapper
    ''' <summary>
    ''' Stubs.Container returns itself here, and its IsIgnored field is what the ignored-operation
    ''' test sets.
    ''' </summary>
    ReadOnly Property ExtensionInterface() As <System.Runtime.InteropServices.MarshalAs(System.Runtime.InteropServices.UnmanagedType.IDispatch)> Object
    ReadOnly Property SimulationCase() As _SimulationCase
    ''' <summary>
    ''' Stubs.Simulator.Solve clears its flag before Execute, so a solve counts as complete only if
    ''' this is called during that Execute.
    ''' </summary>
    Sub SolveComplete()
    ''' <summary>
    ''' Stubs.Container keeps only the text; the flag is discarded.
    ''' </summary>
    Sub Trace(<System.Runtime.InteropServices.MarshalAs(System.Runtime.InteropServices.UnmanagedType.BStr)> ByVal text As String, ByVal flag As Boolean)
End Interface

<System.Runtime.InteropServices.ComImportAttribute(), System.Runtime.InteropServices.GuidAttribute("B2328CF9-A038-4930-B8BA-C58824957E1D"), System.Runtime.InteropServices.TypeIdentifier()> _
Public Interface InternalVariableWrapper
    ReadOnly Property Tag() As <System.Runtime.InteropServices.MarshalAs(System.Runtime.InteropServices.UnmanagedType.BStr)> String
    ''' <summary>
    ''' An Attachment or an OperationVariable in the stubs, chosen by the kind word beside each tag
    ''' in VirtualStream.variables.
    ''' </summary>
    ReadOnly Property Variable() As <System.Runtime.InteropServices.MarshalAs(System.Runtime.InteropServices.UnmanagedType.IDispatch)> Object
End Interface

<System.Runtime.InteropServices.ComImportAttribute(), System.Runtime.InteropServices.GuidAttribute("07EF7B9C-0EE7-4B57-9E62-FD360E0327A3"), System.Runtime.InteropServices.TypeIdentifier()> _
Public Interface ObjectStatus
    ''' <summary>
    ''' Stubs.StatusList stores each (code, text) pair in call order and drops the level.
    ''' </summary>
    Sub AddStatusCondition(ByVal level As StatusLevel_enum, ByVal code As Integer, <System.Runtime.InteropServices.MarshalAs(System.Runtime.InteropServices.UnmanagedType.BStr)> ByVal text As String)
End Interface

Public Enum StatusLevel_enum
    slMissingRequiredInformation
End Enum

''' <summary>
''' The unit sets of a case, reached through its Application and walked with For Each.
''' </summary>
<System.Runtime.InteropServices.ComImportAttribute(), System.Runtime.InteropServices.GuidAttribute("EB5DF3B0-D143-4A63-9A8D-7C7380192953"), System.Runtime.InteropServices.TypeIdentifier()> _
Public Interface UnitConversionSetManager
    ''' <summary>
    ''' DispId -4 is DISPID_NEWENUM, the ID a COM client asks for to run For Each;
    ''' Stubs.UnitSetManager maps it to an enumerator over its unit sets.
    ''' </summary>
    <System.Runtime.InteropServices.DispId(-4)> _
    Function GetEnumerator() As System.Collections.IEnumerator
End Interface

''' <summary>
''' CurrentDisplayUnit is reached late-bound for its name.
''' </summary>
<System.Runtime.InteropServices.ComImportAttribute(), System.Runtime.InteropServices.GuidAttribute("E0981AA1-2B26-4810-81D0-5133D863999B"), System.Runtime.InteropServices.TypeIdentifier()> _
Public Interface UnitConversionSet
    Inherits _UnitConversionSet
    ''' <summary>
    ''' The set's key in the manager, e.g. "Temperature" or "Flow", which Stubs.ProcessStream uses
    ''' to pick each property's set.
    ''' </summary>
    ReadOnly Property name() As <System.Runtime.InteropServices.MarshalAs(System.Runtime.InteropServices.UnmanagedType.BStr)> String
    ''' <summary>
    ''' Stubs.UnitSet returns its DisplayUnit, the first unit until switched, e.g. "C" for
    ''' Temperature.
    ''' </summary>
    ReadOnly Property CurrentDisplayUnit() As <System.Runtime.InteropServices.MarshalAs(System.Runtime.InteropServices.UnmanagedType.IDispatch)> Object
End Interface

End Namespace
