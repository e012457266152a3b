' Entry point of a MicroStation add-in: the platform builds the class from a module descriptor,
' the instance is kept in the shared Addin field, and each Run opens a new frmCopyLevels window.
Imports System.Windows.Forms
Imports Bentley.MstnPlatformNET
Imports BMI = Bentley.Interop.MicroStationDGN
<AddIn(MdlTaskID:="QuataNex")>
Friend NotInheritable Class Program
    Inherits AddIn

    Public Shared Addin As Program = Nothing
    Private Sub New(ByVal mdlDesc As IntPtr)
        MyBase.New(mdlDesc)
        Addin = Me
    End Sub

    Protected Overrides Function Run(ByVal commandLine() As String) As Integer
        Dim addinLoadForm As New frmCopyLevels
        addinLoadForm.Show()
        ' Show is modeless, so Run returns 0 at once while the window stays open.
        Run = 0
    End Function
    Private Sub QuataNex_ReloadEvent(ByVal sender As AddIn, ByVal eventArgs As AddIn.ReloadEventArgs) Handles MyBase.ReloadEvent
    End Sub
    Protected Sub QuataNex_UnloadedEvent(ByVal sender As AddIn, ByVal eventArgs As AddIn.UnloadedEventArgs) Handles MyBase.UnloadedEvent

    End Sub
    Protected Overrides Sub OnUnloading(eventArgs As AddIn.UnloadingEventArgs)
        MyBase.OnUnloading(eventArgs)
    End Sub
End Class
