' Stand-in for MicroStation, the host CAD system, which is not rebuilt: only the members that the add-in
' calls. The active design comes from a design description, a text file with one line per reference
' attachment: attach name|model name|logical name|levels in use|levels not in use (levels
' comma-separated). What the add-in asks of the host is printed on standard output, one line each.
Imports System.IO

Namespace Bentley.MstnPlatformNET
    <AttributeUsage(AttributeTargets.Class)>
    Public Class AddInAttribute
        Inherits Attribute
        Public Property MdlTaskID As String
    End Class

    Public MustInherit Class AddIn
        Public Event ReloadEvent(sender As AddIn, eventArgs As ReloadEventArgs)
        Public Event UnloadedEvent(sender As AddIn, eventArgs As UnloadedEventArgs)

        Protected Sub New(mdlDesc As IntPtr)
        End Sub

        Protected MustOverride Function Run(commandLine() As String) As Integer

        Protected Overridable Sub OnUnloading(eventArgs As UnloadingEventArgs)
        End Sub

        Public Class ReloadEventArgs
            Inherits EventArgs
        End Class

        Public Class UnloadedEventArgs
            Inherits EventArgs
        End Class

        Public Class UnloadingEventArgs
            Inherits EventArgs
        End Class
    End Class
End Namespace

Namespace Bentley.MstnPlatformNET.InteropServices
    Public NotInheritable Class Utilities
        Public Shared Property ComApp As Global.Bentley.Interop.MicroStationDGN.Application
    End Class
End Namespace

Namespace Bentley.Interop.MicroStationDGN
    Public Class Application
        Public ReadOnly Property ActiveWorkspace As New Workspace
        Public ReadOnly Property ActiveModelReference As New ModelReference
        Public ReadOnly Property CadInputQueue As New CadInputQueue
        Public ReadOnly Property CommandState As New CommandState

        ''' <summary>Opens the design description designFile as the active design.</summary>
        Public Sub New(designFile As String)
            ActiveWorkspace.DesignFolder = Path.GetDirectoryName(Path.GetFullPath(designFile)) & Path.DirectorySeparatorChar
            For Each line In File.ReadAllLines(designFile)
                If line.Trim() = "" Then Continue For
                Dim fields = (line & "||||").Split("|"c)
                Dim oAttach As New Attachment With {.AttachName = fields(0), .AttachModelName = fields(1), .LogicalName = fields(2)}
                For Each inUse In {True, False}
                    For Each levelName In fields(If(inUse, 3, 4)).Split(","c)
                        If levelName.Trim() <> "" Then oAttach.Levels.Add(New Level(oAttach, levelName.Trim(), inUse))
                    Next
                Next
                ActiveModelReference.Attachments.Add(oAttach)
            Next
        End Sub
    End Class

    Public Class Workspace
        Friend DesignFolder As String

        ''' <summary>_DGNDIR is the design's folder; any other variable comes from the environment.</summary>
        Public Function ConfigurationVariableValue(name As String) As String
            Return If(name = "_DGNDIR", DesignFolder, Environment.GetEnvironmentVariable(name))
        End Function
    End Class

    Public Class ModelReference
        Public ReadOnly Property Attachments As New List(Of Attachment)
    End Class

    Public Class Attachment
        Inherits ModelReference
        Public Property AttachName As String
        Public Property AttachModelName As String
        Public Property LogicalName As String
        Public ReadOnly Property Levels As New List(Of Level)
    End Class

    Public Class Level
        Private ReadOnly Model As Attachment
        Private ReadOnly InUse As Boolean
        Private Displayed As Boolean = True

        Friend Sub New(attachment As Attachment, levelName As String, isInUse As Boolean)
            Model = attachment
            Name = levelName
            InUse = isInUse
        End Sub

        Public ReadOnly Property Name As String

        Public Property IsDisplayed As Boolean
            Get
                Return Displayed
            End Get
            Set(value As Boolean)
                Displayed = value
                Console.WriteLine("IsDisplayed {0} {1} {2}", Model.AttachName, Name, If(value, "On", "Off"))
            End Set
        End Property

        Public Function IsInUseWithinModel(modelRef As ModelReference) As Boolean
            Return InUse AndAlso modelRef Is Model
        End Function
    End Class

    Public Structure Point3d
        Public X, Y, Z As Double
    End Structure

    ''' <summary>
    ''' Each Send method here only writes a line to standard output, which the tests read back as
    ''' the host's history; MicroStation's CadInputQueue instead queues the input for the host to
    ''' act on as if the user had entered it.
    ''' </summary>
    Public Class CadInputQueue
        Public Sub SendCommand(command As String)
            Console.WriteLine("SendCommand " & command)
        End Sub

        Public Sub SendKeyin(keyin As String)
            Console.WriteLine("SendKeyin " & keyin)
        End Sub

        Public Sub SendDataPoint(point As Point3d)
            Console.WriteLine("SendDataPoint {0},{1},{2}", point.X, point.Y, point.Z)
        End Sub

        Public Sub SendReset()
            Console.WriteLine("SendReset")
        End Sub
    End Class

    Public Class CommandState
        Public Sub StartDefaultCommand()
            Console.WriteLine("StartDefaultCommand")
        End Sub
    End Class
End Namespace
