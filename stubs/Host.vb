' Stand-in for the host's part (MicroStation is not rebuilt): opens a design description, loads the
' add-in QuataNex.dll from beside this program, creates the class marked AddIn through its private
' constructor, calls its Run and runs the message loop until the last open window is closed.
' Usage: MicroStation.exe design-description [add-in command line...]
Imports System.IO
Imports System.Reflection
Imports System.Windows.Forms
Imports Bentley.MstnPlatformNET

Public Module Host
    Public Sub Main(args() As String)
        Load(args)
        For Each window As Form In Application.OpenForms
            AddHandler window.FormClosed, Sub() If Application.OpenForms.Count = 0 Then Application.ExitThread()
        Next
        Application.Run()
    End Sub

    ''' <summary>Opens the design args(0), loads the add-in and returns what its Run returns.</summary>
    Public Function Load(args() As String) As Integer
        InteropServices.Utilities.ComApp = New Global.Bentley.Interop.MicroStationDGN.Application(args(0))
        Dim addInFile = Path.Combine(Path.GetDirectoryName(GetType(Host).Assembly.Location), "QuataNex.dll")
        Dim addInType = Assembly.LoadFrom(addInFile).GetTypes().First(Function(t) t.IsDefined(GetType(AddInAttribute), False))
        Dim flags = BindingFlags.NonPublic Or BindingFlags.Instance
        Dim addIn = Activator.CreateInstance(addInType, flags, Nothing, {IntPtr.Zero}, Nothing)
        Return addInType.GetMethod("Run", flags).Invoke(addIn, {args.Skip(1).ToArray()})
    End Function
End Module
