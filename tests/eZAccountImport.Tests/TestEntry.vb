Imports System.Reflection

' The test assembly is made the entry assembly (see TestEnv), so My.Application.Info and the
' application data folders of the program under test take these names.
<Assembly: AssemblyCompany("EVRETIX Tests")>
<Assembly: AssemblyProduct("eZ Account Import Tests")>
<Assembly: AssemblyVersion("1.0.0.0")>
<Assembly: Xunit.CollectionBehavior(DisableTestParallelization:=True)>

Public Module TestEntry
    Public Sub Main()
    End Sub
End Module

''' <summary>Shared set-up: makes this assembly the entry assembly once per test run.</summary>
Public NotInheritable Class TestEnv
    Private Shared ReadOnly Started As Boolean = Start()

    Private Shared Function Start() As Boolean
        AppDomain.CurrentDomain.ExecuteAssembly(GetType(TestEnv).Assembly.Location)
        Return True
    End Function

    Public Shared Sub Init()
        Dim s As Boolean = Started
    End Sub
End Class

''' <summary>Watches the open windows while a test runs the program's code on this thread: records
''' each window shown (type name and title) and lets the test answer it; a modal window it does not
''' answer is closed.</summary>
Public Class FormWatcher
    Implements IDisposable

    Public ReadOnly Seen As New List(Of String)
    Private ReadOnly _Handled As New HashSet(Of Form)
    Private ReadOnly _Timer As New Timer With {.Interval = 250}
    Private ReadOnly _Answer As Func(Of Form, Boolean)

    Public Sub New(Optional ByVal answer As Func(Of Form, Boolean) = Nothing)
        _Answer = answer
        AddHandler _Timer.Tick, AddressOf Tick
        _Timer.Start()
    End Sub

    Private Sub Tick(ByVal sender As Object, ByVal e As EventArgs)
        Try
            For Each f As Form In Application.OpenForms.Cast(Of Form)().ToList()
                If Not f.Visible OrElse Not _Handled.Add(f) Then Continue For
                Seen.Add(f.GetType().Name & ": " & f.Text)
                If (_Answer Is Nothing OrElse Not _Answer(f)) AndAlso f.Modal Then f.Close()
            Next
        Catch ex As Exception
            Seen.Add("error: " & ex.Message)
        End Try
    End Sub

    Public Function Saw(ByVal typeName As String) As Boolean
        Return Seen.Any(Function(s) s.StartsWith(typeName & ":"))
    End Function

    ''' <summary>Clicks the button of the window whose text is the given one (a message box's Yes, OK...).</summary>
    Public Shared Function Click(ByVal f As Form, ByVal buttonText As String) As Boolean
        For Each b As Button In AllControls(f).OfType(Of Button)().ToList()
            If b.Text.Replace("&", "") = buttonText Then
                ' Posted, so a window the click opens runs its loop outside the watcher's tick.
                b.BeginInvoke(New MethodInvoker(AddressOf b.PerformClick))
                Return True
            End If
        Next
        Return False
    End Function

    Private Shared Iterator Function AllControls(ByVal c As Control) As IEnumerable(Of Control)
        For Each child As Control In c.Controls
            Yield child
            For Each grand As Control In AllControls(child)
                Yield grand
            Next
        Next
    End Function

    Public Sub Dispose() Implements IDisposable.Dispose
        _Timer.Stop()
        _Timer.Dispose()
    End Sub
End Class
