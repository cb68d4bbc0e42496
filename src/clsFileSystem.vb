' Wraps System.IO and related calls so that failures come back as return values, such as False, an
' empty string, Nothing or an empty array, instead of exceptions. A few methods also add the
' exception text to a clsMessageBox supplied by the caller. The methods that resolve a path
' relative to another directory do so by switching the process-wide current directory and then
' switching back. They therefore need the directories to exist and nothing else to change the
' current directory in the meantime. Path pieces are built with the helpers here, so one helper's
' error results flow into the next.
Imports VectorCalcPrice.clsMessageBox
Imports Microsoft.VisualBasic.FileIO
Imports System.Data.OleDb
Imports System.IO

Public Class clsFileSystem

  Private Const CS_CLASS_NAME As String = "clsFileSystem"

  Private m_FileSystem As New Microsoft.VisualBasic.FileIO.FileSystem

  ''' <summary>
  ''' GetFileInfo does not require the file to exist, and a relative path is resolved against the
  ''' current directory. If the call fails, the message is recorded and "" is returned.
  ''' </summary>
  Public Function m_strGetFullPath(strPath As String, objErrMsg As clsMessageBox) As String

    Dim blnRet As Boolean = False
    Dim strRet As String = ""
    Dim strErrFigr As String

    Try

      Dim file As System.IO.FileInfo

      file = My.Computer.FileSystem.GetFileInfo(strPath)
      strRet = file.FullName
      blnRet = True

    Catch excpErr As Exception

      strErrFigr = ""
      strErrFigr &= "Exception : " & excpErr.Message & vbCrLf
      objErrMsg.m_addMsg(strErrFigr, "m_strGetFullPath()", "m_strGetFullPath()", CS_CLASS_NAME)

    Finally

      If Not blnRet Then
        strRet = ""
      End If

    End Try

    Return strRet

  End Function

  ''' <summary>
  ''' With blnExt True, "C:\a\b.txt" gives "b.txt"; otherwise it gives "b". If the call fails, the
  ''' message is recorded and Nothing is returned.
  ''' </summary>
  Public Function m_strGetFileName(strPath As String, blnExt As Boolean, objErrMsg As clsMessageBox) As String

    Const CS_PROC_NAME As String = "m_strGetFileName()"

    Dim blnRet As Boolean = False

    Dim strRet As String = Nothing

    Try

      If blnExt Then
        strRet = System.IO.Path.GetFileName(strPath)
      Else
        strRet = System.IO.Path.GetFileNameWithoutExtension(strPath)
      End If

      blnRet = True

    Catch excpErr As Exception

      objErrMsg.m_addMsg("Exception : " & excpErr.Message, CS_PROC_NAME, CS_PROC_NAME, CS_CLASS_NAME)

      If Not blnRet Then
        strRet = Nothing
      End If

    End Try

    Return strRet

  End Function

  ''' <summary>
  ''' Errors go to a local clsMessageBox that is then dropped, so the caller only sees Nothing.
  ''' </summary>
  Public Function m_strGetFileName(strPath As String, blnExt As Boolean) As String

    Dim objErrMsg As New clsMessageBox

    Return m_strGetFileName(strPath, blnExt, objErrMsg)

  End Function

  ''' <summary>
  ''' Resolves strRelativeDir against strSpecifiedDir by changing into each directory in turn and
  ''' reading the result, then restores the previous current directory. If the specified directory
  ''' cannot be entered, the relative part is applied to the original current directory. If the
  ''' relative one fails, the result is the specified directory itself.
  ''' </summary>
  Public Function strGetDirBasedOnSpecDir(strSpecifiedDir As String, strRelativeDir As String) As String

    Dim strCurrDir As String
    Dim strDirPath As String = ""

    Try

      With Me

        strCurrDir = .strGetCurrentDir()

        .blnSetCurrentDir(strSpecifiedDir)

        .blnSetCurrentDir(strRelativeDir)

        strDirPath = .strGetCurrentDir()

        .blnSetCurrentDir(strCurrDir)

      End With

    Catch excpErr As Exception

    End Try

    Return strDirPath

  End Function

  ''' <summary>
  ''' Resolves the directory part of a file path and adds the file name back. Example: "D:\data" and
  ''' "..\cfg\a.ini" give "D:\cfg\a.ini" when those directories exist. For a bare "a.ini" the
  ''' directory part is "", entering it fails, and the result is "D:\data\a.ini".
  ''' </summary>
  Public Function m_strGetDirBasedOnSpecPath(strSpecifiedDir As String, strRelativePath As String, objErrMsg As clsMessageBox) As String

    Const CS_PROC_NAME As String = "m_strGetDirBasedOnSpecPath()"
    Dim blnRet As Boolean = False

    Dim strCurrDir As String
    Dim strDirPath As String = ""
    Dim strFlNm As String = Nothing

    Try

      strFlNm = m_strGetFileName(strRelativePath, True, objErrMsg)

      With Me

        strCurrDir = .strGetCurrentDir()

        .blnSetCurrentDir(strSpecifiedDir)

        .blnSetCurrentDir(.strGetDirName(strRelativePath))

        strDirPath = .strGetCurrentDir()

        .blnSetCurrentDir(strCurrDir)

      End With

    Catch excpErr As Exception

    End Try

    Return strGetCombinedPath(strDirPath, strFlNm)

  End Function

  ''' <summary>
  ''' Changes the directory for the whole process. Returns False instead of throwing when the path
  ''' does not exist or is invalid.
  ''' </summary>
  Public Function blnSetCurrentDir(strCurrDir As String) As Boolean

    Dim blnRet As Boolean = False

    Try

      System.IO.Directory.SetCurrentDirectory(strCurrDir)

      blnRet = True

    Catch excpErr As Exception

    End Try

    Return blnRet

  End Function

  Public Function strGetCurrentDir() As String

    Dim strDirPath = ""

    Try

      strDirPath = System.IO.Directory.GetCurrentDirectory()

    Catch excpErr As Exception

    End Try

    Return strDirPath

  End Function

  ''' <summary>
  ''' If sPath2 is rooted, Path.Combine returns sPath2 alone. Returns "" when Combine throws, for
  ''' example on a Nothing argument.
  ''' </summary>
  Public Function strGetCombinedPath(sPath1 As String, sPath2 As String) As String

    Dim strComPath = ""

    Try

      strComPath = System.IO.Path.Combine(sPath1, sPath2)

    Catch excpErr As Exception

    End Try

    Return strComPath

  End Function

  ''' <summary>
  ''' Combines the two lists pair by pair. Lists that are empty or of different lengths give an
  ''' empty array, not an error. strErrMsg is filled only when the caller passed a non-Nothing
  ''' string, so pass "" to receive the message.
  ''' </summary>
  Public Function strGetCombinedPath(objPath1 As clsObjectArray, objPath2 As clsObjectArray, Optional ByRef strErrMsg As String = Nothing) As String()

    Dim strComPath(-1) As String

    Try

      If objPath1.Length = 0 Or objPath2.Length = 0 Then
        Exit Try
      End If
      If objPath1.Length <> objPath2.Length Then
        Exit Try
      End If

      Dim strPath1() As String
      Dim strPath2() As String
      Dim intIdx As Integer

      strPath1 = objPath1.getStrArray("")
      strPath2 = objPath2.getStrArray("")

      ReDim strComPath(objPath1.Length - 1)

      For intIdx = 0 To objPath1.Length - 1

        strComPath(intIdx) = System.IO.Path.Combine(strPath1(intIdx), strPath2(intIdx))

      Next

    Catch excpErr As Exception

      If Not IsNothing(strErrMsg) Then
        strErrMsg = "clsFileSystem : strGetCombinedPath() : Exception[" & excpErr.Message & "]"
      End If

    End Try

    Return strComPath

  End Function

  ''' <summary>
  ''' The array is first sized for every drive, then cut down to the number of fixed drives found.
  ''' With none found, ReDim Preserve to -1 leaves an empty array.
  ''' </summary>
  Public Function strGetFixedDriveNames() As String()

    Dim strDrvNms(-1) As String

    Dim strDrvNm As String = ""

    Try

      Dim dsks As System.IO.DriveInfo() = System.IO.DriveInfo.GetDrives()
      Dim dsk As System.IO.DriveInfo
      Dim intIdx As Integer

      ReDim strDrvNms(dsks.Length - 1)
      intIdx = 0
      For Each dsk In dsks

        If dsk.DriveType = IO.DriveType.Fixed Then

          strDrvNms(intIdx) = dsk.Name
          intIdx = intIdx + 1

        End If

      Next

      ReDim Preserve strDrvNms(intIdx - 1)

    Catch excpErr As Exception

    End Try

    Return strDrvNms

  End Function

  Public Function strGetDriveName(sPath As String) As String

    Dim strDrvNm As String = ""

    Dim strOrgPath As String = ""

    Try

      ' GetFullPath runs first, so a relative path yields the root of the current directory's
      ' drive.
      strOrgPath = System.IO.Path.GetFullPath(sPath)
      strDrvNm = System.IO.Path.GetPathRoot(strOrgPath)

    Catch excpErr As Exception

    End Try

    Return strDrvNm

  End Function

  ''' <summary>
  ''' For a UNC path the root is the share, which matches no drive name, so the result is False.
  ''' </summary>
  Public Function blnDriveExists(sPath As String) As Boolean

    Dim blnDrvExists As Boolean = False

    Try

      Dim sDrvNm As String
      Dim sDsks() As System.IO.DriveInfo
      Dim dsk As System.IO.DriveInfo

      sDrvNm = strGetDriveName(sPath)
      sDsks = System.IO.DriveInfo.GetDrives

      For Each dsk In sDsks
        ' Drive letters are compared without regard to case: "c:\" names drive "C:\".
        If String.Equals(dsk.Name, sDrvNm, StringComparison.OrdinalIgnoreCase) Then
          blnDrvExists = True
          Exit Try
        End If
      Next

    Catch excpErr As Exception

    End Try

    Return blnDrvExists

  End Function

  Public Function blnFileExists(sPath As String) As Boolean

    Dim blnFlExists As Boolean = False

    Try

      blnFlExists = System.IO.File.Exists(sPath)

    Catch excpErr As Exception

    End Try

    Return blnFlExists

  End Function

  Public Function blnDirectoryExists(sPath As String) As Boolean

    Dim blnDirExists As Boolean = False

    Try

      blnDirExists = System.IO.Directory.Exists(sPath)

    Catch excpErr As Exception

    End Try

    Return blnDirExists

  End Function

  ''' <summary>
  ''' CreateDirectory also creates any missing parent directories and succeeds when the directory
  ''' already exists.
  ''' </summary>
  Public Function blnDirectoryCreate(sPath As String) As Boolean

    Dim blnDirCrte As Boolean = False

    Try

      Dim dirInfo As System.IO.DirectoryInfo
      dirInfo = System.IO.Directory.CreateDirectory(sPath)

      blnDirCrte = True

    Catch excpErr As Exception

    End Try

    Return blnDirCrte

  End Function

  ''' <summary>
  ''' Without blnRecursive, a directory that is not empty cannot be deleted and the result is False.
  ''' </summary>
  Public Function blnDirectoryDelete(sPath As String, Optional blnRecursive As Boolean = False) As Boolean

    Dim blnDirDlt As Boolean = False

    Try


      System.IO.Directory.Delete(sPath, blnRecursive)

      blnDirDlt = True

    Catch excpErr As Exception

    End Try

    Return blnDirDlt

  End Function

  ''' <summary>
  ''' Creates the destination directory first when the path has one; a destination with no directory
  ''' part skips that step. For a root path, strGetDirName returns Nothing, the Length access
  ''' throws, and the copy reports False.
  ''' </summary>
  Public Function blnFileCopy(strPathSrc As String, strPathDst As String, blnOverwrite As Boolean) As Boolean

    Dim blnRet As Boolean = False

    Try

      Dim strDirPthDst As String

      strDirPthDst = strGetDirName(strPathDst)
      If 0 < strDirPthDst.Length Then
        If Not blnDirectoryExists(strDirPthDst) Then
          If Not blnDirectoryCreate(strDirPthDst) Then
            Exit Try
          End If
        End If
      End If

      System.IO.File.Copy(strPathSrc, strPathDst, blnOverwrite)

      blnRet = True

    Catch excpErr As Exception

    End Try

    Return blnRet

  End Function

  ''' <summary>
  ''' File.Delete does not throw for a missing file, so True also covers a file that was never
  ''' there.
  ''' </summary>
  Public Function blnFileDelete(sPath As String) As Boolean

    Dim blnFlDlt As Boolean = False

    Try

      System.IO.File.Delete(sPath)

      blnFlDlt = True

    Catch excpErr As Exception

    End Try

    Return blnFlDlt

  End Function

  ''' <summary>
  ''' The extension includes the dot: "b.txt" gives ".txt". Only ArgumentException is caught.
  ''' </summary>
  Public Function strGetExtension(sPath As String) As String

    Try

      Return System.IO.Path.GetExtension(sPath)

    Catch excpErr As System.ArgumentException

      Return ""

    End Try

  End Function

  ''' <summary>
  ''' Only the last extension is removed: "C:\a\x.tar.gz" gives "C:\a\x.tar". Only ArgumentException
  ''' is caught here, since the helpers handle their own errors.
  ''' </summary>
  Public Function m_strGetPathWithoutExt(strPath As String, objErrMsg As clsMessageBox) As String

    Const CS_PROC_NAME As String = "m_strGetPathWithoutExt()"
    Dim blnRet As Boolean = False

    Dim strRet As String
    Dim strFlNmWtho As String = Nothing

    Try

      Dim strDir As String
      Dim strFlNm As String

      strDir = strGetDirName(strPath)
      strFlNm = m_strGetFileName(strPath, False, objErrMsg)

      strRet = strGetCombinedPath(strDir, strFlNm)

    Catch excpErr As System.ArgumentException

      strRet = ""

    End Try

    Return strRet

  End Function

  ''' <summary>
  ''' Returns Nothing for a root such as "C:\" or for a Nothing path, and "" for a path with no
  ''' directory part.
  ''' </summary>
  Public Function strGetDirName(sPath As String) As String

    Try

      Return System.IO.Path.GetDirectoryName(sPath)

    Catch excpErr As System.ArgumentException

      Return ""

    End Try
  End Function

End Class
