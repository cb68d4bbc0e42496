Imports System.Reflection

<Assembly: CollectionBehavior(DisableTestParallelization:=True)>

''' <summary>
''' Test helpers: finds a form's controls by name, answers the message dialog, and keeps
''' clsVCPComm's shared settings and open forms from leaking from one test into the next.
''' </summary>
Public Module TestSupport

    Public Function Ctl(Of T As Control)(ByVal objParent As Control, ByVal strName As String) As T
        Return CType(objParent.Controls.Find(strName, True)(0), T)
    End Function

    ''' <summary>Shows the form as the program does and lets its Load run.</summary>
    Public Function ShowForm(Of T As {Form, New})() As T
        Dim objForm As New T
        objForm.Show()
        Application.DoEvents()
        Return objForm
    End Function

    ''' <summary>Clicks a link label as the user does.</summary>
    Public Sub ClickLink(ByVal objLink As LinkLabel)
        GetType(LinkLabel).GetMethod("OnLinkClicked", BindingFlags.NonPublic Or BindingFlags.Instance).
            Invoke(objLink, {New LinkLabelLinkClickedEventArgs(objLink.Links(0))})
        Application.DoEvents()
    End Sub

End Module

''' <summary>
''' Clicks a button of each modal frmMsgBox that opens while it lives, from a timer on the test's
''' own thread, and keeps the message text that each dialog showed.
''' </summary>
Public Class DialogDriver
    Implements IDisposable

    Private WithEvents m_objTimer As New Timer With {.Interval = 20}
    Private ReadOnly m_fncButton As Func(Of frmMsgBox, Button)
    Private m_objLast As frmMsgBox
    Public ReadOnly Messages As New List(Of String)
    Public ReadOnly Titles As New List(Of String)

    Public Sub New(ByVal fncButton As Func(Of frmMsgBox, Button))
        m_fncButton = fncButton
        m_objTimer.Start()
    End Sub

    Private Sub m_objTimer_Tick(ByVal sender As Object, ByVal e As EventArgs) Handles m_objTimer.Tick
        For Each objForm As Form In Application.OpenForms
            Dim objMsg As frmMsgBox = TryCast(objForm, frmMsgBox)
            If objMsg IsNot Nothing AndAlso objMsg IsNot m_objLast AndAlso objMsg.Modal AndAlso objMsg.Visible Then
                m_objLast = objMsg
                Messages.Add(objMsg.m_txtErrMsg.Text)
                Titles.Add(objMsg.m_lblMsgTitle.Text)
                m_fncButton(objMsg).PerformClick()
                Return
            End If
        Next
    End Sub

    Public Sub Dispose() Implements IDisposable.Dispose
        m_objTimer.Dispose()
    End Sub

End Class

''' <summary>
''' Base of every test that touches the program's shared state: points the settings file at a
''' temporary folder, and afterwards closes the forms left open and restores clsVCPComm.
''' </summary>
Public MustInherit Class ProgramTest
    Implements IDisposable

    Private ReadOnly m_objSaved As New Dictionary(Of FieldInfo, Object)
    Protected ReadOnly SettingsFolder As String = IO.Path.Combine(IO.Path.GetTempPath(), "vcp-" & IO.Path.GetRandomFileName())

    Protected Sub New()
        For Each objField As FieldInfo In GetType(clsVCPComm).GetFields(BindingFlags.Public Or BindingFlags.Static)
            If Not objField.IsLiteral Then m_objSaved(objField) = objField.GetValue(Nothing)
        Next
        clsVCPComm.m_strXML_Folder = SettingsFolder
    End Sub

    Protected ReadOnly Property SettingsFile As String
        Get
            Return IO.Path.Combine(SettingsFolder, clsVCPComm.m_strXML_FileNm)
        End Get
    End Property

    Public Sub Dispose() Implements IDisposable.Dispose
        Using New DialogDriver(Function(f) f.m_ButtonOK)
            For Each objForm As Form In Application.OpenForms.Cast(Of Form)().ToList()
                objForm.Dispose()
            Next
        End Using
        For Each objPair In m_objSaved
            objPair.Key.SetValue(Nothing, objPair.Value)
        Next
        If IO.Directory.Exists(SettingsFolder) Then IO.Directory.Delete(SettingsFolder, True)
    End Sub

End Class
