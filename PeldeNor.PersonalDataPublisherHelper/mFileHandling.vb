' Path and URL string helpers, program launching, and extraction of image links from HTML. Many of
' the string helpers run under On Error Resume Next and return whatever they have built so far.
' The launch and lookup routines instead pass failures to subGlobalErrorHandler with a routine
' name and the Erl line label. GetAppFolderPath turns the assembly location into a folder path
' through fncGetFolderPath, and subExecute builds its executable path from that folder.
' GetAllImagesUrlsFromHTML relies on StringCountOccurrences to know how many img tags to walk.
Option Explicit On
Option Strict Off

Public Module mFileHandling

    ''' <summary>
    ''' Scans backwards and returns the text up to and including the last backslash, so "C:\a\b.txt"
    ''' stops at position 5 and gives "C:\a\". Only backslashes count, which is why GetAppFolderPath
    ''' converts forward slashes first.
    ''' </summary>
    Public Function fncGetFolderPath(ByVal strFilePath As String) As String

10:      On Error Resume Next
20:      Dim intPositionOfBackSlash As Integer
30:      For intPositionOfBackSlash = Len(strFilePath) To 0 Step -1
40:        If Mid(strFilePath, intPositionOfBackSlash, 1) = "\" Then
50:          Exit For
60:        End If
70:      Next
80:      Err.Clear()
90:      fncGetFolderPath = Left(strFilePath, intPositionOfBackSlash)
    End Function

    ''' <summary>
    ''' Returns what follows the last backslash or forward slash, so "a/b\c.txt" gives "c.txt". With
    ''' no separator the result is never assigned and stays Nothing.
    ''' </summary>
    Public Function fncGetFileName(ByVal strLocation) As String
10:      On Error Resume Next
20:      Dim i
30:      For i = Len(strLocation) To 1 Step -1
40:        If Mid(strLocation, i, 1) = "\" Or Mid(strLocation, i, 1) = "/" Then
50:          fncGetFileName = Mid(strLocation, i + 1)
60:          Exit For
70:        End If
80:      Next i
90:      Err.Clear()
    End Function

    Public Sub subExecuteMSI(ByVal strFullAppPath As String, ByVal strCommand As String)
10:       On Error GoTo L0
20:        System.Diagnostics.Process.Start(strFullAppPath, strCommand)
30:       Exit Sub
L0:
40:       subGlobalErrorHandler(Err.Description & vbNewLine & "App=" & strFullAppPath, Err.Number, Erl(), "FileModule.subExecuteMSI")
    End Sub
    Function IsImageFile(ByVal filename As String) As Boolean
        'Retrieves the extension name from the given file name
        'parameter.
        'It returns True if the filename extension is one of those
        'supported (jpg, png, gif). Otherwise, returns False.
        Dim extFound As String
        ' The match below is case-sensitive, so "photo.JPG" yields "JPG" and is not treated as an
        ' image.
        extFound = GetExtensionNameWithoutDotFromFileName(filename)
        'prepare the list of supported file extension names
        Select Case extFound
            Case "jpg", "png", "gif"
                'If found, obviously it's one of those supported
                Return True
            Case Else
                'Otherwise, no, it is no match
                Return False
        End Select
    End Function
    Public Function GetExtensionNameWithoutDotFromFileName(ByVal strFileName As String) As String
        On Error Resume Next
        ' For "archive.tar.gz" the last dot is at 12 of 14 characters, so Right returns "gz". With
        ' no dot intPos is 0 and the whole name comes back; a name ending in a dot gives an empty
        ' string.
        Dim intPos As Long = InStrRev(strFileName, ".")
        Dim strExt As String = Right(strFileName, Len(strFileName) - intPos)
        If strExt <> "" And intPos <> 0 Then
            strExt = strExt
        End If
        Err.Clear()
        Return strExt
    End Function

    Public Function fncGetOnlyUserNameFromLoginBox(ByVal strLocation) As String
        On Error Resume Next
        Dim i As Integer
        Dim str As String = ""
        For i = Len(strLocation) To 1 Step -1
            If Mid(strLocation, i, 1) = "\" Or Mid(strLocation, i, 1) = "/" Then
                str = Mid(strLocation, i + 1)
                Exit For
            End If
        Next i
        ' Falls back to the full input when no separator exists and also when the input ends in
        ' one, so "DOMAIN\" is returned unchanged while "DOMAIN\jdoe" gives "jdoe".
        If str = "" Then
            str = strLocation
        End If
        fncGetOnlyUserNameFromLoginBox = str
        Err.Clear()
    End Function

    Public Function fncGetTempPath() As String
        On Error GoTo L0
        fncGetTempPath = My.Computer.FileSystem.SpecialDirectories.Temp
        Exit Function
L0:
        subGlobalErrorHandler(Err.Description, Err.Number, Erl(), "FileModule.TemporaryPath")
    End Function
    Public Function TrimServerDisplayName(ByVal strURL As String) As String
        Dim strServerDisplayName As String = LCase(strURL)
        strServerDisplayName = Replace(strServerDisplayName, "http://", "")
        strServerDisplayName = Replace(strServerDisplayName, "https://", "")
        TrimServerDisplayName = mCommonCodes.fncClearEndSlash(strServerDisplayName)
    End Function
    ''' <summary>
    ''' Counts non-overlapping matches: each hit moves the search past the whole match, so "aaaa"
    ''' with "aa" counts 2. Empty text or an empty search string returns 0.
    ''' </summary>
    Public Function StringCountOccurrences(ByVal strText As String, ByVal strFind As String, Optional ByVal lngCompare As CompareMethod = CompareMethod.Binary) As Long
        On Error Resume Next
        Dim lngPosition As Long
        Dim lngLastPosition As Long
        Dim lngReturn As Long

        If Len(strText) = 0 Then
            Exit Function
        End If

        If Len(strFind) = 0 Then
            Exit Function
        End If

        lngPosition = 1
        Do
            ' InStr returns 0 once the start passes the end of strText, ending the loop; for
            ' "abab" and "ab" the starts are 1, 3, then 5, giving 2.
            lngPosition = InStr(lngPosition, strText, strFind, lngCompare)
            lngLastPosition = lngPosition
            If lngPosition > 0 Then
                lngReturn = lngReturn + 1
                lngPosition = lngPosition + Len(strFind)
            End If
        Loop Until lngPosition = 0

        StringCountOccurrences = lngReturn
    End Function
    ''' <summary>
    ''' For each "&lt;img" in a lowercased copy of the HTML, finds the first src=" or src=' after it
    ''' and reads the text up to the next matching quote. That text is kept only if it contains
    ''' "/siteassets/lists/". Kept URLs are joined with newlines and come back lowercased. With no
    ''' "&lt;img" the result stays Nothing.
    ''' </summary>
    Public Function GetAllImagesUrlsFromHTML(ByVal strBody As String) As String
10:     On Error GoTo L0
20:     Dim SubStr1 As Long
        Dim SubStrCount As Long
30:     Dim SubStrPos As Integer
40:     Dim ImgSrc As Integer
50:     Dim EndQuotePos As Integer
70:     Dim strRetValue As String
80:     Dim EndQuoteChar As String
90:     Dim strResolveUrl As String
100:    Dim ResolveUrlPosition As Integer
110:    strRetValue = ""
120:    Dim strBodyForSearch As String = LCase(strBody)
130:    SubStrPos = 0
140:    On Error GoTo L0
150:    SubStrCount = StringCountOccurrences(strBodyForSearch, "<img")
160:    SubStrPos = 1
170:    On Error Resume Next
180:    If SubStrCount > 0 Then
190:        For SubStr1 = 1 To SubStrCount
200:            SubStrPos = InStr(SubStrPos, strBodyForSearch, "<img")
210:            ImgSrc = InStr(SubStrPos, strBodyForSearch, "src=""")
220:            EndQuoteChar = """"
230:            EndQuotePos = InStr(SubStrPos, strBodyForSearch, "src='")
240:            If EndQuotePos > 0 And (ImgSrc = 0 Or EndQuotePos < ImgSrc) Then
                    ' The earlier quote style wins: for <img src='x.png'> only src=' exists, so
                    ' the single quote delimits both ends.
                    ImgSrc = EndQuotePos
250:                EndQuoteChar = "'"
260:            End If
270:            If ImgSrc > 0 Then
280:                EndQuotePos = InStr(ImgSrc, strBodyForSearch, EndQuoteChar)
290:                If EndQuotePos > 0 Then
300:                    ResolveUrlPosition = InStr(EndQuotePos + 1, strBodyForSearch, EndQuoteChar)
310:                    If ResolveUrlPosition > 0 Then
320:                        strResolveUrl = Mid(strBodyForSearch, EndQuotePos + 1, ResolveUrlPosition - EndQuotePos - 1)
330:                        If InStr(LCase(strResolveUrl), "/siteassets/lists/") > 0 Then
340:                            If strRetValue = "" Then
350:                                strRetValue = strResolveUrl
360:                            Else
370:                                strRetValue = strRetValue & vbNewLine & strResolveUrl
380:                            End If
390:                        End If
400:                    End If
410:                End If
420:            End If
430:            SubStrPos = SubStrPos + 1
440:        Next
450:        GetAllImagesUrlsFromHTML = strRetValue
460:    End If
470:  Exit Function
' Only a failure in the counting step reaches this handler, since the tag loop runs under On Error
' Resume Next.
L0:   subGlobalErrorHandler(Err.Description, Err.Number, Erl(), "FileModule.GetAllImagesUrlsFromHTML")
    End Function


    ''' <summary>
    ''' Every backslash in the built path is swapped for the platform separator, so on Unix-style
    ''' systems the folder\strApp.exe path uses forward slashes.
    ''' </summary>
    Public Sub subExecute(ByVal strApp As String, ByVal strCommand As String)
10:     On Error GoTo L0
        Dim strFolderPath As String = GetAppFolderPath()
20:     System.Diagnostics.Process.Start(Replace(mCommonCodes.fncClearEndSlash(strFolderPath) & "\" & strApp & ".exe", "\", IO.Path.DirectorySeparatorChar), strCommand)
30:     Exit Sub
L0:
40:     subGlobalErrorHandler(Err.Description, Err.Number, Erl(), "FileModule.subExecute")
    End Sub

    Public Function GetRootSiteURL(ByVal strRawSite As String) As String
10:     On Error Resume Next
        Dim strRetVal As String = strRawSite
        Dim intPosition As Integer = InStr(9, strRetVal, "/")
        If intPosition > 0 Then
            strRetVal = Left(strRetVal, intPosition)
        End If
        GetRootSiteURL = strRetVal
        Err.Clear()
20:
    End Function

    ''' <summary>
    ''' Starts the file or URL with the program the desktop associates with it (xdg-open where the
    ''' runtime has no shell of its own). Failures are ignored without notice.
    ''' </summary>
    Public Sub ExecuteShell(ByVal strFileorURL As String)
10:       On Error Resume Next
20:       If IO.Path.DirectorySeparatorChar = "/"c Then System.Diagnostics.Process.Start("xdg-open", """" & strFileorURL & """") Else System.Diagnostics.Process.Start(strFileorURL)
30:       Err.Clear()
    End Sub
    Public Function GetAppFolderPath() As String
        'Get the folder where the app is present  
10:     On Error GoTo L0
        Dim strFolderPath As String = System.Reflection.Assembly.GetExecutingAssembly().CodeBase
20:     strFolderPath = New Uri(strFolderPath).LocalPath
30:     strFolderPath = Replace(strFolderPath, "/", "\")
40:     strFolderPath = fncGetFolderPath(strFolderPath)
50:     GetAppFolderPath = strFolderPath
60:     Exit Function
L0:
70:     subGlobalErrorHandler(Err.Description, Err.Number, Erl(), "FileModule.GetAppFolderPath")
    End Function
End Module
