Option Strict Off
Option Explicit On

' The program's shared delegates and enums, and the helpers of the Interop Forms template that frmMainNET
' uses (ComRegistration, ActiveXControlHelpers) and the ribbon's creation filter (CustomCreationFilter).

'Events that frmMainNET and InteropUserControl raise to their host.
Public Delegate Sub ClickEventHandler()
Public Delegate Sub DblClickEventHandler()
Public Delegate Sub FocusEventHandler()
Public Delegate Sub frmMainEventHandler(ByVal lngsourceseqNET As Integer, ByVal stractionfromNET As String, ByVal strNETreportname As String)
Public Delegate Sub frmMainEvent2Handler(ByVal lngsourceseqNET As Integer, ByVal stractionfromNET As String, ByVal strNETreportname As String)
Public Delegate Sub CEVEventHandler(ByVal lngsourceseqNET As Integer, ByVal stractionfromNET As String, ByVal strNETreportname As String)
'Command event of a child screen, passed on to frmMainNET.frmTransmit2.
Public Delegate Sub frmTransmitNET2eventhandler(ByVal lngsourceseqNET As Integer, ByVal stractionfromNET As String, ByVal strNETreportname As String)

''' <summary>Where a recordset's data lives: the Access .brd file (intDatabase = 1) or SQL Server (intDatabase = 2).</summary>
Public Enum RecordsetDatabaseType
    BRD = 1
    HO = 2
End Enum

''' <summary>The same choice as RecordsetDatabaseType, as the matching screens name it.</summary>
Public Enum eDatabases
    BRD = 1
    RA = 2
End Enum

''' <summary>intSystemBRBAFSetting: AC = 1, the bank reconciliation (accounting) database; BPP = 2, the ACH/positive pay system.</summary>
Public Enum SystemBRBAFSetting
    AC = 1
    BPP = 2
End Enum

''' <summary>Whether CustomCreationFilter takes the drop-down arrows off the ribbon's tools.</summary>
Public Enum ArrowRemoving
    Keep = 0
    Remove = 1
End Enum

''' <summary>Creation filter of the ribbon: removes the drop-down arrow elements of its tools when asked to.</summary>
Public Class CustomCreationFilter
    Implements Infragistics.Win.IUIElementCreationFilter

    Private ReadOnly mode As ArrowRemoving

    Public Sub New(ByVal arrows As ArrowRemoving)
        mode = arrows
    End Sub

    Public Sub AfterCreateChildElements(ByVal parent As Infragistics.Win.UIElement) Implements Infragistics.Win.IUIElementCreationFilter.AfterCreateChildElements
        If mode <> ArrowRemoving.Remove OrElse parent Is Nothing Then Exit Sub
        parent.ChildElements.RemoveAll(Function(el) TypeOf el Is Infragistics.Win.DropDownArrowUIElement)
    End Sub

    Public Function BeforeCreateChildElements(ByVal parent As Infragistics.Win.UIElement) As Boolean Implements Infragistics.Win.IUIElementCreationFilter.BeforeCreateChildElements
        Return False
    End Function
End Class

''' <summary>
''' Registration of a control class for an ActiveX host (Interop Forms template). There is no COM here: the
''' keys a host reads are written under the current user's classes key of the registry.
''' </summary>
Friend Module ComRegistration

    Private Function ClassKeyName(ByVal t As Type) As String
        Return "Software\Classes\CLSID\{" & t.GUID.ToString().ToUpperInvariant() & "}"
    End Function

    Public Sub RegisterControl(ByVal t As Type)
        Using key As Microsoft.Win32.RegistryKey = Microsoft.Win32.Registry.CurrentUser.CreateSubKey(ClassKeyName(t))
            key.SetValue("", t.FullName)
            key.CreateSubKey("Control").Close()
            Using misc As Microsoft.Win32.RegistryKey = key.CreateSubKey("MiscStatus")
                misc.SetValue("", "131457")
            End Using
            Using ver As Microsoft.Win32.RegistryKey = key.CreateSubKey("Version")
                Dim v As Version = t.Assembly.GetName().Version
                ver.SetValue("", v.Major & "." & v.Minor)
            End Using
            Using srv As Microsoft.Win32.RegistryKey = key.CreateSubKey("InprocServer32")
                srv.SetValue("Class", t.FullName)
                srv.SetValue("Assembly", t.Assembly.FullName)
                srv.SetValue("CodeBase", t.Assembly.Location)
            End Using
        End Using
    End Sub

    Public Sub UnregisterControl(ByVal t As Type)
        Microsoft.Win32.Registry.CurrentUser.DeleteSubKeyTree(ClassKeyName(t), False)
    End Sub
End Module

''' <summary>Colour conversion, focus and validation helpers of a control hosted by an ActiveX container.</summary>
Friend Module ActiveXControlHelpers

    Public Function GetOleColorFromColor(ByVal c As Color) As Integer
        Return ColorTranslator.ToOle(c)
    End Function

    Public Function GetColorFromOleColor(ByVal oleColor As Integer) As Color
        Return ColorTranslator.FromOle(oleColor)
    End Function

    ''' <summary>When focus has left the control altogether, its last active child is validated.</summary>
    Public Sub HandleFocus(ByVal f As UserControl)
        If f Is Nothing OrElse f.ContainsFocus Then Exit Sub
        If f.ActiveControl IsNot Nothing Then f.Validate()
    End Sub

    ''' <summary>Hooks handler to the LostFocus of ctl and of every child it has now or gets later.</summary>
    Public Sub WireUpHandlers(ByVal ctl As Control, ByVal handler As EventHandler)
        If ctl Is Nothing Then Exit Sub
        AddHandler ctl.LostFocus, handler
        AddHandler ctl.ControlAdded, Sub(sender As Object, e As ControlEventArgs) WireUpHandlers(e.Control, handler)
        For Each child As Control In ctl.Controls
            WireUpHandlers(child, handler)
        Next
    End Sub
End Module
