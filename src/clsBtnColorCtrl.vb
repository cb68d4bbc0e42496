' Highlights one selected button inside a container with configured fore and back colors, and
' restores every other button to the colors it had when this object was created. The constructor
' collects the container's buttons once and wraps each in clsButtonColor, which records that
' button's original colors. m_subChangeColor then walks that list on each call, and disposal
' releases the list.
Option Strict On
Option Explicit On 

Imports System.ComponentModel

Imports VectorCalcPrice.clsAppExceptionHandling

Public Class clsBtnColorCtrl

   Implements IDisposable

   Private Const CS_CLASS_NAME As String = "clsBtnColorCtrl"

   Private m_objComponent As New Component

   Private m_blnDisposed As Boolean = False

   Private m_objContainer As Control
   Private m_objButtonArray As clsObjectArray

   ''' <summary>
   ''' Pairs one button with the colors it had at construction so they can be restored later.
   ''' </summary>
   Private Class clsButtonColor

      Private m_objButton As Button
      Private m_objForeColor As Color
      Private m_objBackColor As Color

      Public Sub New(ByVal objButton As Button)

         m_objButton = objButton
         m_objForeColor = m_objButton.ForeColor
         m_objBackColor = m_objButton.BackColor

      End Sub

      ''' <summary>
      ''' Ignores intIdx and returns the wrapped button.
      ''' </summary>
      Public Function m_objGet(ByVal intIdx As Integer) As Button
         Return m_objButton
      End Function

      Public Sub m_setDefaultColor()

         m_objButton.ForeColor = m_objForeColor
         m_objButton.BackColor = m_objBackColor

      End Sub

   End Class

   Private m_objForeColor As Color
   Private m_objBackColor As Color

   ''' <summary>
   ''' Buttons are captured only here, so controls added to the container later are never recolored.
   ''' Each collected item must cast to Button, or the constructor throws InvalidCastException.
   ''' </summary>
   Public Sub New(ByVal objContainer As Control, ByVal strForeColor As String, ByVal strBackColor As String)

      Dim objAllButtons As clsObjectArray
      Dim i As Integer

      m_objContainer = objContainer
      m_objButtonArray = New clsObjectArray(50, 5)
      m_objForeColor = clsCmnObject.m_objGetColor(strForeColor)
      m_objBackColor = clsCmnObject.m_objGetColor(strBackColor)
      objAllButtons = New clsObjectArray(50, 5)
      clsCmnControl.getAllButtonControls(objContainer, objAllButtons)

      For i = 0 To objAllButtons.m_intGetLength - 1

         m_objButtonArray.m_subAdd(New clsButtonColor(CType(objAllButtons.m_objGet(i), Button)))

      Next

   End Sub

   ''' <summary>
   ''' A button that is not in the captured list, or Nothing, leaves no button highlighted and
   ''' resets all of them to their default colors.
   ''' </summary>
   Public Sub m_subChangeColor(ByVal objButton As Button)
      Dim objBtnColorInfo As clsButtonColor

      With m_objButtonArray

         For i As Integer = 0 To .m_intGetLength - 1

            objBtnColorInfo = CType(.m_objGet(i), clsButtonColor)

            With objBtnColorInfo

               If .m_objGet(i).Equals(objButton) Then
                  .m_objGet(i).ForeColor = m_objForeColor
                  .m_objGet(i).BackColor = m_objBackColor
               Else
                  .m_setDefaultColor()
               End If

            End With

         Next

      End With

      m_objContainer.Refresh()

   End Sub

   Private Sub m_clearMembers()

      If Not IsNothing(m_objButtonArray) Then
         m_objButtonArray.Dispose()
         m_objButtonArray = Nothing
      End If

   End Sub

   Public Overloads Sub Dispose() Implements System.IDisposable.Dispose
      Dispose(True)
      GC.SuppressFinalize(Me)
   End Sub

   ''' <summary>
   ''' m_blnDisposed makes repeated calls do nothing; managed members are released only when called
   ''' from the public Dispose.
   ''' </summary>
   Private Overloads Sub Dispose(ByVal blnDisposing As Boolean)
      If Not m_blnDisposed Then
         If blnDisposing Then
            m_clearMembers()
            m_objComponent.Dispose()
         End If
      End If
      m_blnDisposed = True
   End Sub

End Class
