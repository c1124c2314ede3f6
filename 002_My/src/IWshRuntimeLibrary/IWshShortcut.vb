Imports System.Runtime.InteropServices

Namespace IWshRuntimeLibrary
''' <summary>
''' Guid and DispIds must match the Windows Script Host shortcut interface. Calls go through
''' IDispatch by DispId, so only the members used are listed.
''' </summary>
<ComImport(), InterfaceType(ComInterfaceType.InterfaceIsIDispatch), System.Reflection.DefaultMember("FullName"), Guid("F935DC23-1CF0-11D0-ADB9-00C04FD58A0B")> _
Public Interface IWshShortcut
    <DispId(0)> _
    ReadOnly Property FullName() As String
    
    <DispId(1005)> _
    Property TargetPath() As String
    
    <DispId(2001)> _
    Sub Save()
End Interface
End Namespace
