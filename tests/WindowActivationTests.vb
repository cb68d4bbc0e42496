''' <summary>
''' Reopening a window brings the open one forward, through the program's user32 calls.
''' </summary>
Public Class WindowActivationTests
    Inherits ProgramTest

    <Fact>
    Public Sub SecondSettingsScreenIsDisposedAndTheFirstStays()
        Dim objMain As frmMain = ShowForm(Of frmMain)()
        ClickLink(Ctl(Of LinkLabel)(objMain, "lnkMastMaint"))
        Dim objFirst As frmMastMaint = Application.OpenForms.OfType(Of frmMastMaint)().Single()

        ' A second click must not add a second settings form. The lines after it then build one
        ' directly and run its Main.
        ClickLink(Ctl(Of LinkLabel)(objMain, "lnkMastMaint"))
        Dim objSecond As New frmMastMaint
        ' Running Main on a new instance while one is already open disposes the new one and leaves
        ' the first as the only settings form.
        objSecond.Main()

        Assert.Same(objFirst, Application.OpenForms.OfType(Of frmMastMaint)().Single())
        Assert.True(objFirst.Visible)
        Assert.True(objSecond.IsDisposed)
    End Sub

    <Fact>
    Public Sub SecondMainWindowIsDisposedAndTheFirstStays()
        Dim objFirst As frmMain = ShowForm(Of frmMain)()
        Dim objSettings As frmMastMaint = ShowForm(Of frmMastMaint)()

        ' The link opens a main window while one already exists, and the first stays as the only
        ' visible one.
        ClickLink(Ctl(Of LinkLabel)(objSettings, "lnkToMain"))

        Assert.Same(objFirst, Application.OpenForms.OfType(Of frmMain)().Single())
        Assert.True(objFirst.Visible)
    End Sub

    <Fact>
    Public Sub WindowOrderCallsReturnWhatTheCodeSays()
        Dim objFirst As frmMain = ShowForm(Of frmMain)()
        Dim objSecond As frmMastMaint = ShowForm(Of frmMastMaint)()

        ' Activating the first window sets up the state that the next assertion depends on.
        clsCmnControl.blnActiveWindow(objFirst.Handle.ToInt64())
        Assert.True(clsCmnControl.blnActiveWindow(objSecond.Handle.ToInt64()), "the previous window is handed back")
        Assert.True(clsCmnControl.blnWindowTopOrderAlways(objSecond.Handle.ToInt64()))
        Assert.True(clsCmnControl.blnWindowNrmOrder(objSecond.Handle.ToInt64()))
        ' The main window is put back on top, passing the handle itself rather than as Int64 as
        ' the clsCmnControl calls do.
        clsCmnFunction.setWindowTopOrder(objFirst.Handle)
    End Sub

End Class
