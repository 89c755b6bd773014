' Declares managed views of COM interfaces, so the program can reach objects of the HYSYS
' automation server through runtime-callable wrappers. Each interface is marked ComImport and
' TypeIdentifier, so the runtime matches it to the server's own definition by its GUID. Casting a
' COM object to one of these types succeeds only if the object answers a QueryInterface for that
' GUID. The types form inheritance chains: _IRoot, _IViewable, _IFlowsheetObject, then
' _ProcessStream1 upward, and _IDocument, then _SimulationCase1 upward. Nearly every level
' redeclares name at dispatch id 0, and no member has a managed body, so each call is forwarded to
' the COM object.
Namespace HYSYS
''' <summary>
''' The GUID is the interface id the wrapper requests from the COM object; if it no longer matches
''' the server's id, casts to _IFlowsheetObject throw InvalidCastException instead of reaching the
''' object.
''' </summary>
<System.Runtime.InteropServices.ComImportAttribute(), System.Runtime.InteropServices.GuidAttribute("DFC1C594-AE9F-11CF-8EB2-0020AF119B90"), System.Runtime.InteropServices.TypeIdentifier(), System.Reflection.DefaultMemberAttribute("name")> _
Public Interface _IFlowsheetObject
    Inherits _IViewable
    ''' <summary>
    ''' Shadows hides the name inherited from _IViewable, so a reference typed as _IFlowsheetObject
    ''' binds name to this declaration. DispId 0 makes it the default dispatch member, matching the
    ''' DefaultMemberAttribute on the interface.
    ''' </summary>
    <System.Runtime.InteropServices.DispId(0)> _
    Shadows Property name() As <System.Runtime.InteropServices.MarshalAs(System.Runtime.InteropServices.UnmanagedType.BStr)> String
End Interface

''' <summary>
''' Because of the Inherits clauses, a reference typed as _IFlowsheetObject or any numbered stream
''' interface converts implicitly to _IViewable with no cast in managed code.
''' </summary>
<System.Runtime.InteropServices.ComImportAttribute(), System.Runtime.InteropServices.GuidAttribute("DFC1C572-AE9F-11CF-8EB2-0020AF119B90"), System.Runtime.InteropServices.TypeIdentifier(), System.Reflection.DefaultMemberAttribute("name")> _
Public Interface _IViewable
    Inherits _IRoot
    ''' <summary>
    ''' MarshalAs BStr converts the managed String to a COM BSTR going in and back to a String
    ''' coming out, for both the getter and the setter.
    ''' </summary>
    <System.Runtime.InteropServices.DispId(0)> _
    Shadows Property name() As <System.Runtime.InteropServices.MarshalAs(System.Runtime.InteropServices.UnmanagedType.BStr)> String
End Interface

''' <summary>
''' Unlike its neighbours, this interface names Value as its default member, so its dispatch id 0
''' slot carries a Double rather than a string.
''' </summary>
<System.Runtime.InteropServices.ComImportAttribute(), System.Runtime.InteropServices.GuidAttribute("DFC1C580-AE9F-11CF-8EB2-0020AF119B90"), System.Runtime.InteropServices.TypeIdentifier(), System.Reflection.DefaultMemberAttribute("Value")> _
Public Interface _InternalRealVariable
    Inherits RealVariable
    ''' <summary>
    ''' A Double maps directly to a COM double, so no MarshalAs is needed here; Shadows hides any
    ''' Value member inherited from RealVariable.
    ''' </summary>
    <System.Runtime.InteropServices.DispId(0)> _
    Shadows Property Value() As Double

End Interface

''' <summary>
''' _ProcessStream1 starts the numbered stream chain on top of _IFlowsheetObject, and each later
''' _ProcessStream interface inherits the previous number. A higher-numbered reference can therefore
''' be passed wherever a lower number or _IFlowsheetObject is expected.
''' </summary>
<System.Runtime.InteropServices.ComImportAttribute(), System.Runtime.InteropServices.GuidAttribute("DFC1C595-AE9F-11CF-8EB2-0020AF119B90"), System.Runtime.InteropServices.TypeIdentifier(), System.Reflection.DefaultMemberAttribute("name")> _
Public Interface _ProcessStream1
    Inherits _IFlowsheetObject
    <System.Runtime.InteropServices.DispId(0)> _
    Shadows Property name() As <System.Runtime.InteropServices.MarshalAs(System.Runtime.InteropServices.UnmanagedType.BStr)> String
End Interface

''' <summary>
''' Order in the chain comes only from the Inherits clauses; the GUIDs follow no sequence, so a new
''' level has to name its predecessor explicitly.
''' </summary>
<System.Runtime.InteropServices.ComImportAttribute(), System.Runtime.InteropServices.GuidAttribute("A10B94A0-F2F9-11D0-A16A-080009B07D11"), System.Runtime.InteropServices.TypeIdentifier(), System.Reflection.DefaultMemberAttribute("name")> _
Public Interface _ProcessStream2
    Inherits _ProcessStream1
    <System.Runtime.InteropServices.DispId(0)> _
    Shadows Property name() As <System.Runtime.InteropServices.MarshalAs(System.Runtime.InteropServices.UnmanagedType.BStr)> String
End Interface

<System.Runtime.InteropServices.ComImportAttribute(), System.Runtime.InteropServices.GuidAttribute("B1729D22-1401-11D1-A263-00A0C97235FC"), System.Runtime.InteropServices.TypeIdentifier(), System.Reflection.DefaultMemberAttribute("name")> _
Public Interface _ProcessStream3
    Inherits _ProcessStream2
    ''' <summary>
    ''' For example, reading .name through a variable typed _ProcessStream3 binds at compile time to
    ''' this declaration, because Shadows hides the copies in _ProcessStream2 and below; at run time
    ''' the call still goes to the COM object as dispatch id 0.
    ''' </summary>
    <System.Runtime.InteropServices.DispId(0)> _
    Shadows Property name() As <System.Runtime.InteropServices.MarshalAs(System.Runtime.InteropServices.UnmanagedType.BStr)> String
End Interface

<System.Runtime.InteropServices.ComImportAttribute(), System.Runtime.InteropServices.GuidAttribute("CC06A3E0-3FE9-11D1-A280-00A0C97235FC"), System.Runtime.InteropServices.TypeIdentifier(), System.Reflection.DefaultMemberAttribute("name")> _
Public Interface _ProcessStream4
    Inherits _ProcessStream3
    <System.Runtime.InteropServices.DispId(0)> _
    Shadows Property name() As <System.Runtime.InteropServices.MarshalAs(System.Runtime.InteropServices.UnmanagedType.BStr)> String
End Interface

<System.Runtime.InteropServices.ComImportAttribute(), System.Runtime.InteropServices.GuidAttribute("717A2BC4-0CD0-49DF-A285-DF2CE11891FF"), System.Runtime.InteropServices.TypeIdentifier(), System.Reflection.DefaultMemberAttribute("name")> _
Public Interface _ProcessStream5
    Inherits _ProcessStream4
    <System.Runtime.InteropServices.DispId(0)> _
    Shadows Property name() As <System.Runtime.InteropServices.MarshalAs(System.Runtime.InteropServices.UnmanagedType.BStr)> String
End Interface

''' <summary>
''' Casting a stream object to a higher number such as _ProcessStream6 asks the server for that
''' GUID, so it can fail on a server whose stream objects only answer for lower levels.
''' </summary>
<System.Runtime.InteropServices.ComImportAttribute(), System.Runtime.InteropServices.GuidAttribute("3C0DAA5D-E612-43E0-B572-D6EADE4A1D78"), System.Runtime.InteropServices.TypeIdentifier(), System.Reflection.DefaultMemberAttribute("name")> _
Public Interface _ProcessStream6
    Inherits _ProcessStream5
    <System.Runtime.InteropServices.DispId(0)> _
    Shadows Property name() As <System.Runtime.InteropServices.MarshalAs(System.Runtime.InteropServices.UnmanagedType.BStr)> String
End Interface

<System.Runtime.InteropServices.ComImportAttribute(), System.Runtime.InteropServices.GuidAttribute("64403B13-E825-4BFD-9CA0-64613885EB36"), System.Runtime.InteropServices.TypeIdentifier(), System.Reflection.DefaultMemberAttribute("name")> _
Public Interface _ProcessStream7
    Inherits _ProcessStream6
    <System.Runtime.InteropServices.DispId(0)> _
    Shadows Property name() As <System.Runtime.InteropServices.MarshalAs(System.Runtime.InteropServices.UnmanagedType.BStr)> String
End Interface

<System.Runtime.InteropServices.ComImportAttribute(), System.Runtime.InteropServices.GuidAttribute("716111AC-B953-4DD6-8151-C45D78379CE3"), System.Runtime.InteropServices.TypeIdentifier(), System.Reflection.DefaultMemberAttribute("name")> _
Public Interface _ProcessStream8
    Inherits _ProcessStream7
    <System.Runtime.InteropServices.DispId(0)> _
    Shadows Property name() As <System.Runtime.InteropServices.MarshalAs(System.Runtime.InteropServices.UnmanagedType.BStr)> String
End Interface

<System.Runtime.InteropServices.ComImportAttribute(), System.Runtime.InteropServices.GuidAttribute("38B444D2-5E4D-4924-881F-21382981E0F4"), System.Runtime.InteropServices.TypeIdentifier(), System.Reflection.DefaultMemberAttribute("name")> _
Public Interface _ProcessStream9
    Inherits _ProcessStream8
    <System.Runtime.InteropServices.DispId(0)> _
    Shadows Property name() As <System.Runtime.InteropServices.MarshalAs(System.Runtime.InteropServices.UnmanagedType.BStr)> String
End Interface

''' <summary>
''' _ProcessStream10 is the most derived stream interface here; a cast to it succeeds only against
''' stream objects that answer for this GUID.
''' </summary>
<System.Runtime.InteropServices.ComImportAttribute(), System.Runtime.InteropServices.GuidAttribute("4294E52B-5B97-4EF3-A92A-24C146C83CC1"), System.Runtime.InteropServices.TypeIdentifier(), System.Reflection.DefaultMemberAttribute("name")> _
Public Interface _ProcessStream10
    Inherits _ProcessStream9
    <System.Runtime.InteropServices.DispId(0)> _
    Shadows Property name() As <System.Runtime.InteropServices.MarshalAs(System.Runtime.InteropServices.UnmanagedType.BStr)> String
End Interface

''' <summary>
''' _SimulationCase sits above _SimulationCase23 and adds Application, the only member in this file
''' other than name and Value.
''' </summary>
<System.Runtime.InteropServices.ComImportAttribute(), System.Runtime.InteropServices.GuidAttribute("4FCE6E77-A334-46E3-9AF3-A7D109ECD0B9"), System.Runtime.InteropServices.TypeIdentifier(), System.Reflection.DefaultMemberAttribute("name")> _
Public Interface _SimulationCase
    Inherits _SimulationCase23
    ''' <summary>
    ''' 1610743808 is 0x60020000 in hex; being non-zero, it keeps Application out of the default
    ''' slot that name occupies.
    ''' </summary>
    <System.Runtime.InteropServices.DispId(1610743808)> _
    ReadOnly Property Application() As <System.Runtime.InteropServices.MarshalAs(System.Runtime.InteropServices.UnmanagedType.IDispatch)> Object
    <System.Runtime.InteropServices.DispId(0)> _
    Shadows Property name() As <System.Runtime.InteropServices.MarshalAs(System.Runtime.InteropServices.UnmanagedType.BStr)> String
End Interface

''' <summary>
''' _SimulationCase1 starts the case chain on _IDocument, and each numbered case interface inherits
''' the one before it.
''' </summary>
<System.Runtime.InteropServices.ComImportAttribute(), System.Runtime.InteropServices.GuidAttribute("5AA91F11-AEA2-11CF-8EB2-0020AF119B90"), System.Runtime.InteropServices.TypeIdentifier(), System.Reflection.DefaultMemberAttribute("name")> _
Public Interface _SimulationCase1
    Inherits _IDocument
    <System.Runtime.InteropServices.DispId(0)> _
    Shadows Property name() As <System.Runtime.InteropServices.MarshalAs(System.Runtime.InteropServices.UnmanagedType.BStr)> String
End Interface

<System.Runtime.InteropServices.ComImportAttribute(), System.Runtime.InteropServices.GuidAttribute("5E52D630-8E97-11D0-A3C6-00A0C923285C"), System.Runtime.InteropServices.TypeIdentifier(), System.Reflection.DefaultMemberAttribute("name")> _
Public Interface _SimulationCase2
    Inherits _SimulationCase1
    <System.Runtime.InteropServices.DispId(0)> _
    Shadows Property name() As <System.Runtime.InteropServices.MarshalAs(System.Runtime.InteropServices.UnmanagedType.BStr)> String
End Interface

''' <summary>
''' _SimulationCase10 follows _SimulationCase2 in source order but inherits _SimulationCase9, so
''' position in the file says nothing about position in the chain.
''' </summary>
<System.Runtime.InteropServices.ComImportAttribute(), System.Runtime.InteropServices.GuidAttribute("B1B1B2F8-0A1E-4E16-9CFE-207E4BB48439"), System.Runtime.InteropServices.TypeIdentifier(), System.Reflection.DefaultMemberAttribute("name")> _
Public Interface _SimulationCase10
    Inherits _SimulationCase9
    <System.Runtime.InteropServices.DispId(0)> _
    Shadows Property name() As <System.Runtime.InteropServices.MarshalAs(System.Runtime.InteropServices.UnmanagedType.BStr)> String
End Interface

<System.Runtime.InteropServices.ComImportAttribute(), System.Runtime.InteropServices.GuidAttribute("6C516C52-387E-11D7-B25A-00D0B74FAA04"), System.Runtime.InteropServices.TypeIdentifier(), System.Reflection.DefaultMemberAttribute("name")> _
Public Interface _SimulationCase11
    Inherits _SimulationCase10
    <System.Runtime.InteropServices.DispId(0)> _
    Shadows Property name() As <System.Runtime.InteropServices.MarshalAs(System.Runtime.InteropServices.UnmanagedType.BStr)> String
End Interface

<System.Runtime.InteropServices.ComImportAttribute(), System.Runtime.InteropServices.GuidAttribute("F113C62A-9D90-4AF1-AE36-643F7E959CFD"), System.Runtime.InteropServices.TypeIdentifier(), System.Reflection.DefaultMemberAttribute("name")> _
Public Interface _SimulationCase12
    Inherits _SimulationCase11
    <System.Runtime.InteropServices.DispId(0)> _
    Shadows Property name() As <System.Runtime.InteropServices.MarshalAs(System.Runtime.InteropServices.UnmanagedType.BStr)> String
End Interface

''' <summary>
''' A new level repeats this pattern: ComImport, the server's GUID, TypeIdentifier, DefaultMember
''' name, Inherits the previous level, and a Shadows name at DispId 0.
''' </summary>
<System.Runtime.InteropServices.ComImportAttribute(), System.Runtime.InteropServices.GuidAttribute("91EE9143-546C-4743-8189-97CF51635853"), System.Runtime.InteropServices.TypeIdentifier(), System.Reflection.DefaultMemberAttribute("name")> _
Public Interface _SimulationCase13
    Inherits _SimulationCase12
    <System.Runtime.InteropServices.DispId(0)> _
    Shadows Property name() As <System.Runtime.InteropServices.MarshalAs(System.Runtime.InteropServices.UnmanagedType.BStr)> String
End Interface

<System.Runtime.InteropServices.ComImportAttribute(), System.Runtime.InteropServices.GuidAttribute("6906611B-31BA-4977-92FB-C193E442027B"), System.Runtime.InteropServices.TypeIdentifier(), System.Reflection.DefaultMemberAttribute("name")> _
Public Interface _SimulationCase14
    Inherits _SimulationCase13
    <System.Runtime.InteropServices.DispId(0)> _
    Shadows Property name() As <System.Runtime.InteropServices.MarshalAs(System.Runtime.InteropServices.UnmanagedType.BStr)> String
End Interface

<System.Runtime.InteropServices.ComImportAttribute(), System.Runtime.InteropServices.GuidAttribute("E7155864-1A0C-45F9-A96F-568F2F33351A"), System.Runtime.InteropServices.TypeIdentifier(), System.Reflection.DefaultMemberAttribute("name")> _
Public Interface _SimulationCase15
    Inherits _SimulationCase14
    <System.Runtime.InteropServices.DispId(0)> _
    Shadows Property name() As <System.Runtime.InteropServices.MarshalAs(System.Runtime.InteropServices.UnmanagedType.BStr)> String
End Interface

<System.Runtime.InteropServices.ComImportAttribute(), System.Runtime.InteropServices.GuidAttribute("1C3E9D4E-9A6E-4C2B-8668-554814DE3861"), System.Runtime.InteropServices.TypeIdentifier(), System.Reflection.DefaultMemberAttribute("name")> _
Public Interface _SimulationCase16
    Inherits _SimulationCase15
    <System.Runtime.InteropServices.DispId(0)> _
    Shadows Property name() As <System.Runtime.InteropServices.MarshalAs(System.Runtime.InteropServices.UnmanagedType.BStr)> String
End Interface

''' <summary>
''' With no arguments, TypeIdentifier makes the runtime take the GuidAttribute value as this type's
''' identity for type equivalence. Two declarations sharing that GUID are treated as the same
''' interface.
''' </summary>
<System.Runtime.InteropServices.ComImportAttribute(), System.Runtime.InteropServices.GuidAttribute("B0412EC1-494D-4F0F-9B78-A7076A823A1B"), System.Runtime.InteropServices.TypeIdentifier(), System.Reflection.DefaultMemberAttribute("name")> _
Public Interface _SimulationCase17
    Inherits _SimulationCase16
    <System.Runtime.InteropServices.DispId(0)> _
    Shadows Property name() As <System.Runtime.InteropServices.MarshalAs(System.Runtime.InteropServices.UnmanagedType.BStr)> String
End Interface

<System.Runtime.InteropServices.ComImportAttribute(), System.Runtime.InteropServices.GuidAttribute("67A7CCB7-59D2-4352-BB9B-BCB9723C509B"), System.Runtime.InteropServices.TypeIdentifier(), System.Reflection.DefaultMemberAttribute("name")> _
Public Interface _SimulationCase18
    Inherits _SimulationCase17
    <System.Runtime.InteropServices.DispId(0)> _
    Shadows Property name() As <System.Runtime.InteropServices.MarshalAs(System.Runtime.InteropServices.UnmanagedType.BStr)> String
End Interface

''' <summary>
''' Every GUID in the file is distinct; reusing one for a second interface would make the runtime
''' treat both declarations as the same type.
''' </summary>
<System.Runtime.InteropServices.ComImportAttribute(), System.Runtime.InteropServices.GuidAttribute("56E501CA-A3DC-439B-8176-39FB283CAD2D"), System.Runtime.InteropServices.TypeIdentifier(), System.Reflection.DefaultMemberAttribute("name")> _
Public Interface _SimulationCase19
    Inherits _SimulationCase18
    <System.Runtime.InteropServices.DispId(0)> _
    Shadows Property name() As <System.Runtime.InteropServices.MarshalAs(System.Runtime.InteropServices.UnmanagedType.BStr)> String
End Interface


''' <summary>
''' _SimulationCase20 is the highest numbered case interface declared in this file, though
''' _SimulationCase sits above it through _SimulationCase23.
''' </summary>
<System.Runtime.InteropServices.ComImportAttribute(), System.Runtime.InteropServices.GuidAttribute("AED25BB7-EA8A-4CAF-907E-AF64331A29F1"), System.Runtime.InteropServices.TypeIdentifier(), System.Reflection.DefaultMemberAttribute("name")> _
Public Interface _SimulationCase20
    Inherits _SimulationCase19
    ''' <summary>
    ''' As at every level, this name takes and returns a BSTR-marshalled String, and setting it goes
    ''' straight to the COM object; nothing in this file checks the value first.
    ''' </summary>
    <System.Runtime.InteropServices.DispId(0)> _
    Shadows Property name() As <System.Runtime.InteropServices.MarshalAs(System.Runtime.InteropServices.UnmanagedType.BStr)> String
End Interface

End Namespace
