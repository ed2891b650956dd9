Imports System.IO
Imports System.Threading

''' <summary>
''' Starts Sownloader.exe or Supdater.exe from the build folder as a user starts it: its Main runs in
''' an AppDomain of its own, so Application.ProductVersion is the program's own, while
''' Application.StartupPath stays this folder. A Driver inside that domain reads and clicks the
''' program's open forms on their own thread.
''' </summary>
Public Class ProgramRun
    Implements IDisposable

    Private ReadOnly domain As AppDomain
    Private ReadOnly mainThread As Thread
    ''' <summary>The program's open forms, to read and click.</summary>
    Public ReadOnly Forms As Driver

    Public Sub New(exe As String)
        domain = AppDomain.CreateDomain(exe, Nothing, New AppDomainSetup With {.ApplicationBase = Application.StartupPath})
        Forms = CType(domain.CreateInstanceAndUnwrap(GetType(Driver).Assembly.FullName, GetType(Driver).FullName), Driver)
        Forms.Prepare()
        mainThread = New Thread(Sub()
                                    Try
                                        domain.ExecuteAssembly(Path.Combine(Application.StartupPath, exe))
                                    Catch ex As Exception
                                        Failure = ex
                                    End Try
                                End Sub)
        mainThread.Start()
    End Sub

    ''' <summary>Waits up to 20 seconds for the condition; False when it never came.</summary>
    Public Shared Function WaitUntil(condition As Func(Of Boolean)) As Boolean
        Dim stopwatch As Stopwatch = Stopwatch.StartNew()
        While Not condition()
            If stopwatch.Elapsed.TotalSeconds > 20 Then Return False
            Thread.Sleep(100)
        End While
        Return True
    End Function

    ''' <summary>What the program's Main threw, if anything; Dispose fails the test with it.</summary>
    Public Property Failure As Exception

    Public ReadOnly Property Exited As Boolean
        Get
            Return Not mainThread.IsAlive
        End Get
    End Property

    Public Sub Dispose() Implements IDisposable.Dispose
        If Not Exited Then Forms.ExitProgram()
        mainThread.Join()
        AppDomain.Unload(domain)
        If Failure IsNot Nothing Then Throw New Exception("The program failed", Failure)
    End Sub
End Class

''' <summary>
''' Lives in the program's AppDomain; every call runs on the thread of the form it touches, once
''' that form has its window.
''' </summary>
Public Class Driver
    Inherits MarshalByRefObject

    Private Function OnForm(Of T)(form As String, action As Func(Of Form, T)) As T
        For Each f As Form In Application.OpenForms
            If f.Name = form AndAlso f.IsHandleCreated Then Return CType(f.Invoke(action, f), T)
        Next
        Return Nothing
    End Function

    Private Sub OnForm(form As String, action As Action(Of Form))
        OnForm(form, Function(f)
                         action(f)
                         Return True
                     End Function)
    End Sub

    ''' <summary>Whether the form, or the named control on it, is visible.</summary>
    Public Function Visible(form As String, Optional control As String = Nothing) As Boolean
        Return OnForm(form, Function(f) If(control Is Nothing, f, f.Controls.Find(control, True)(0)).Visible)
    End Function

    Public Function Text(form As String, control As String) As String
        Return OnForm(form, Function(f) f.Controls.Find(control, True)(0).Text)
    End Function

    Public Function Enabled(form As String, control As String) As Boolean
        Return OnForm(form, Function(f) f.Controls.Find(control, True)(0).Enabled)
    End Function

    Public Sub Click(form As String, control As String)
        OnForm(form, Sub(f) CType(f.Controls.Find(control, True)(0), Button).PerformClick())
    End Sub

    Public Sub Close(form As String)
        OnForm(form, Sub(f) f.Close())
    End Sub

    ''' <summary>
    ''' Sets Windows Forms up in this domain before the program's Main runs. Started alongside the
    ''' driver's first calls instead, Mono now and then failed to open the display at the first
    ''' start in a process.
    ''' </summary>
    Public Sub Prepare()
        Dim area As Rectangle = SystemInformation.WorkingArea
    End Sub

    Public Sub ExitProgram()
        If Application.OpenForms.Count > 0 Then OnForm(Application.OpenForms(0).Name, Sub(f) Application.Exit())
    End Sub
End Class
