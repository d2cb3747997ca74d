Imports System.Linq
Imports System.Reflection
Imports Microsoft.Win32

<Assembly: CollectionBehavior(DisableTestParallelization:=True)>

''' <summary>
''' Drives the program's modal dialogs from a test: each step waits until a dialog of its kind is
''' the newest one shown, then acts on it. Settings live in the registry, so every test starts by
''' clearing them.
''' </summary>
Module Dialogs

    Public Const STUB_ACCESS_KEY As String = "STUBACCESSKEY"
    Public Const STUB_SECRET_KEY As String = "stub-secret-key"

    Public Class DialogStep
        Public Matches As Func(Of Form, Boolean)
        Public Act As Action(Of Form)
    End Class

    Public Function OnForm(Of T As Form)(ByVal Act As Action(Of T)) As DialogStep
        Return New DialogStep With {.Matches = Function(f) TypeOf f Is T, .Act = Sub(f) Act(DirectCast(f, T))}
    End Function

    ''' <summary>
    ''' A message box: Act receives its text, then the box is closed.
    ''' </summary>
    Public Function OnMessage(ByVal Act As Action(Of String)) As DialogStep
        Return New DialogStep With {.Matches = Function(f) f.GetType().Name = "MessageBoxForm",
            .Act = Sub(f)
                       Act(CStr(f.GetType().GetField("msgbox_text", BindingFlags.NonPublic Or BindingFlags.Instance).GetValue(f)))
                       f.Close()
                   End Sub}
    End Function

    Private mtmrPoll As Timer

    ''' <summary>
    ''' Starts answering; call it before the code that shows the first dialog. RunMain stops it.
    ''' After 30 seconds the newest dialog is closed, so a test that waits for a dialog that never
    ''' comes fails instead of hanging.
    ''' </summary>
    Public Sub Answer(ByVal ParamArray Steps As DialogStep())
        Dim pending As New Queue(Of DialogStep)(Steps)
        Dim lastForm As Form = Nothing
        Dim started As DateTime = DateTime.Now
        mtmrPoll = New Timer With {.Interval = 50}
        AddHandler mtmrPoll.Tick,
            Sub()
                Dim newest As Form = Application.OpenForms.Cast(Of Form)().LastOrDefault(Function(f) f.Visible)
                If newest Is Nothing Then Return
                If (DateTime.Now - started).TotalSeconds > 30 Then
                    newest.Close()
                    Return
                End If
                If pending.Count = 0 OrElse newest Is lastForm OrElse Not pending.Peek().Matches(newest) Then Return
                lastForm = newest
                ' Posted, so that a dialog the step opens does not hold up this timer.
                Dim current As DialogStep = pending.Dequeue()
                newest.BeginInvoke(Sub() current.Act(newest))
            End Sub
        mtmrPoll.Start()
    End Sub

    Public Sub ResetSettings()
        Registry.CurrentUser.DeleteSubKeyTree(REGKEY_BASE, False)
        pstrNowKeywords = ""
        pstrNowMinPrice = ""
        pstrNowMaxPrice = ""
        pintNowTopCategory = 0
        pbolNowSortMode = False
        ' A new process starts with room for every item; a finished search trims the array.
        ReDim parrItem(MAXITEMLENGTH)
        ReDim parrASIN(MAXITEMLENGTH)
    End Sub

    ''' <summary>
    ''' Stores the keys as the setup dialog does.
    ''' </summary>
    Public Sub StoreKeys(ByVal AccessKey As String, ByVal SecretKey As String)
        Registry.SetValue("HKEY_CURRENT_USER\" & REGKEY_CONF, "AccessKey", pclsSystem.ConvPassword2(AccessKey, clsSystem.CPCM.ENCODE))
        Registry.SetValue("HKEY_CURRENT_USER\" & REGKEY_CONF, "SecretKey", pclsSystem.ConvPassword2(SecretKey, clsSystem.CPCM.ENCODE))
    End Sub

    ''' <summary>
    ''' Runs the program's Main and returns what it wrote to standard output.
    ''' </summary>
    Public Function RunMain() As String
        Dim output As New IO.StringWriter
        Dim saved As IO.TextWriter = Console.Out
        Console.SetOut(output)
        Try
            basMainCode.Main()
        Finally
            Console.SetOut(saved)
            If mtmrPoll IsNot Nothing Then mtmrPoll.Dispose()
            ' Disposed here: Mono fails to finalize a dialog after its drawing library has shut down.
            For Each shown As Form In {pfrmMainWin, pfrmSetupWin, pfrmInfoWin, pfrmAboutWin}
                If shown IsNot Nothing Then shown.Dispose()
            Next
        End Try
        Return output.ToString()
    End Function

End Module
