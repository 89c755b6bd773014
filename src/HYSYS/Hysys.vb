' Declares COM interop interfaces for a HYSYS simulation case and a unit-conversion collection,
' identified by GUID and not backed by managed classes. The simulation-case interfaces form one
' inheritance chain. Each level adds nothing but a fresh declaration of name at dispatch ID 0,
' marked as the default member, so a case reached through any of these interfaces yields its name
' when read without a member. With Option Strict Off, members beyond these declarations can still
' be reached by late binding.
Option Strict Off
Option Explicit On
Imports System.Reflection
Imports System.Runtime.InteropServices

Namespace HYSYS
    ''' <summary>
    ''' name uses Shadows because every base interface in the chain also declares it, and the string
    ''' is marshalled as a BSTR in both directions.
    ''' </summary>
    <ComImport(), Guid("CB69817D-54A1-4434-A171-6EB0B48DF3E7"), DefaultMember("name"), TypeIdentifier()> _
    Public Interface _SimulationCase22
        Inherits HYSYS._SimulationCase21

        ' Properties
        <DispId(0)> Shadows Property name As <MarshalAs(UnmanagedType.BStr)> String
    End Interface

    ''' <summary>
    ''' _SimulationCase21 inherits _SimulationCase20, so the run 21 to 23 follows inheritance and
    ''' not the order the interfaces appear in this file.
    ''' </summary>
    <ComImport(), DefaultMember("name"), Guid("E17126B0-BB79-45A3-BD82-2935D644AA0D"), TypeIdentifier()> _
    Public Interface _SimulationCase21
        Inherits HYSYS._SimulationCase20

        ' Properties
        <DispId(0)> Shadows Property name As <MarshalAs(UnmanagedType.BStr)> String
    End Interface

    <ComImport(), DefaultMember("name"), Guid("9E672F71-9676-4D2A-8D94-7B7BE5691818"), TypeIdentifier()> _
    Public Interface _SimulationCase23
        Inherits HYSYS._SimulationCase22

        ' Properties
        <DispId(0)> Shadows Property name As <MarshalAs(UnmanagedType.BStr)> String
    End Interface

    <ComImport(), DefaultMember("name"), Guid("DA2B4280-2EEB-11D1-A477-00A0C923285C"), TypeIdentifier()> _
    Public Interface _SimulationCase3
        Inherits HYSYS._SimulationCase2

        ' Properties
        <DispId(0)> Shadows Property name As <MarshalAs(UnmanagedType.BStr)> String
    End Interface

    <ComImport(), DefaultMember("name"), Guid("13D26F90-6181-11D1-A4C4-00A0C923285C"), TypeIdentifier()> _
    Public Interface _SimulationCase4
        Inherits HYSYS._SimulationCase3

        ' Properties
        <DispId(0)> Shadows Property name As <MarshalAs(UnmanagedType.BStr)> String
    End Interface

    ''' <summary>
    ''' Level 5 inherits __SimulationCase, which itself derives from _SimulationCase4, so the
    ''' double-underscore interface links levels 4 and 5.
    ''' </summary>
    <ComImport(), Guid("23C05BC1-A57D-11D2-A2DD-00A0C97235FC"), DefaultMember("name"), TypeIdentifier()> _
    Public Interface _SimulationCase5
        Inherits HYSYS.__SimulationCase

        ' Properties
        <DispId(0)> Shadows Property name As <MarshalAs(UnmanagedType.BStr)> String
    End Interface

    <ComImport(), Guid("330DBFD0-F90B-11D2-A5C6-000000000000"), DefaultMember("name"), TypeIdentifier()> _
    Public Interface _SimulationCase7
        Inherits HYSYS._SimulationCase5

        ' Properties
        <DispId(0)> Shadows Property name As <MarshalAs(UnmanagedType.BStr)> String
    End Interface

    <ComImport(), Guid("25906AB0-BCEE-11D5-B21A-00D0B7404666"), DefaultMember("name"), TypeIdentifier()> _
    Public Interface _SimulationCase8
        Inherits HYSYS._SimulationCase7

        ' Properties
        <DispId(0)> Shadows Property name As <MarshalAs(UnmanagedType.BStr)> String
    End Interface

    <ComImport(), Guid("FF14ADC0-62A8-11D6-854C-00A0C986FC3C"), DefaultMember("name"), TypeIdentifier()> _
    Public Interface _SimulationCase9
        Inherits HYSYS._SimulationCase8

        ' Properties
        <DispId(0)> Shadows Property name As <MarshalAs(UnmanagedType.BStr)> String
    End Interface

    ''' <summary>
    ''' The default Item is shadowed at dispatch ID 0 and takes its index as a VARIANT, so any value
    ''' an Object can hold may be passed. The result is an IDispatch reference typed as Object,
    ''' which callers must late-bind or cast.
    ''' </summary>
    <ComImport(), Guid("DFC1C575-AE9F-11CF-8EB2-0020AF119B90"), TypeIdentifier()> _
    Public Interface _UnitConversionSet
        Inherits HYSYS._ICollection

        ' Properties
        <DispId(0)> Default Shadows ReadOnly Property Item(<[In](), MarshalAs(UnmanagedType.Struct)> ByVal index As Object) As <MarshalAs(UnmanagedType.IDispatch)> Object
    End Interface

    <ComImport(), DefaultMember("name"), Guid("54C9DE14-7BC6-11D1-A1B7-080009B07D11"), TypeIdentifier()> _
    Public Interface __SimulationCase
        Inherits HYSYS._SimulationCase4

        ' Properties
        <DispId(0)> Shadows Property name As <MarshalAs(UnmanagedType.BStr)> String
    End Interface

End Namespace
