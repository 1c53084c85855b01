Option Explicit On 

''' <summary>
''' Stateless helpers shared across the app. Every member is Public or Private at module level and
''' keeps no state between calls.
''' </summary>
Module GeneralFunctions
    Public Function WriteToEventLog(ByVal Entry As String, Optional ByVal AppName As String = "VB.NET Application", _
   Optional ByVal EventType As EventLogEntryType = EventLogEntryType.Information, _
   Optional ByVal LogName As String = "Application") As Boolean
        'Purpose:   This function will write a message(Entry) to 
        '           to the Event Log. By default, the Application 
        '           Log will be written to, the Source of the 
        '           message will be VB.NET Application, and the 
        '           Event Type is Information. If the AppLog does 
        '           not exist, it will be created. If the AppName
        '           source does not exist, it will be created 
        '           under the AppLog.  
        '           If the Source Already exist under a different Log
        '           type, the function will fail and write a message
        '           to the Application Log.  
        'Accepts:   Entry as String, AppName as String, 
        '           EventType as EventLogEntryType, LogName as String
        'Returns:   True if successful, false if not
        'Calls  :   None
        'Created:   5 March 2006
        'Revisions: None
        'Example    EventLogEvent "My Log Entry", "My Source",EventlogEntryType.Warning, "Application"

        Dim objEventLog As New EventLog()

        Try
            'Register the App as an Event Source
            If Not EventLog.SourceExists(AppName) Then

                ' The source stays registered to LogName. A later call naming a different LogName
                ' still writes to the log the source was first created under.
                EventLog.CreateEventSource(AppName, LogName)
            End If

            objEventLog.Source = AppName

            'WriteEntry is overloaded; this is one
            'of 10 ways to call it
            objEventLog.WriteEntry(Entry, EventType)

            Return True
        Catch Ex As Exception
            Return False
        Finally
            objEventLog.Dispose()
        End Try
    End Function

    Public Function PictureResize(ByVal sPath As String, ByVal dPath As String)

        'Create the bitmap
        ' The Bitmap keeps sPath open until it is disposed, right after drawing, so dPath may be
        ' sPath itself.
        Dim objBitmap As New Bitmap(sPath)
        Dim objGraphic As Graphics

        'Create the canvas for the new image
        Dim intX As Integer = 256
        Dim intY As Integer = 182
        ' The output is always 256 x 182 pixels. The whole source is stretched to fit, and its
        ' aspect ratio is not kept.
        Dim objBitmap2 As Bitmap = New Bitmap(intX, intY)

        'Resize
        objGraphic = Graphics.FromImage(objBitmap2)
        objGraphic.InterpolationMode = Drawing2D.InterpolationMode.HighQualityBicubic
        objGraphic.DrawImage(objBitmap, New Rectangle(0, 0, intX, intY), _
            New Rectangle(0, 0, objBitmap.Width, objBitmap.Height), GraphicsUnit.Pixel)

        objGraphic.Dispose()
        objBitmap.Dispose()

        'Save new image
        Try
            If System.IO.File.Exists(dPath) Then
                System.IO.File.Delete(dPath)
            End If
        Catch ex As Exception
            ' Callers get a plain Exception carrying only the message, not the original exception
            ' type.
            Throw New Exception(ex.Message)
        End Try

        ' Any failure here or in loading sPath reaches the caller as an exception. The function
        ' itself returns Nothing.
        objBitmap2.Save(dPath, System.Drawing.Imaging.ImageFormat.Jpeg)
        objBitmap2.Dispose()
    End Function

    Public Function strLeft(ByVal text As String, ByVal length As Integer) As String
        ' Substring throws if length exceeds the text length. strRight and strMid behave the same
        ' way.
        strLeft = text.Substring(0, length)
    End Function

    Public Function strRight(ByVal text As String, ByVal length As Integer) As String
        strRight = text.Substring(text.Length - length, length)
    End Function

    Public Function strMid(ByVal text As String, ByVal iStart As Integer, ByVal iEnd As Integer) As String
        ' The third argument is a character count, as Substring takes it, not an end position.
        strMid = text.Substring(iStart, iEnd)
    End Function

    Public Function TinyDate() As String
        Dim szMonth, szDay, sYear As String
        szMonth = Now.Month
        szDay = Now.Day
        sYear = Now.Year
        If szMonth.Length = 1 Then szMonth = "0" & szMonth
        If szDay.Length = 1 Then szDay = "0" & szDay
        ' The result is MMDDYY with zero-padded month and day. Month 8, day 5 and year 2031 give
        ' "080531".
        If sYear.Length = 4 Then sYear = strRight(sYear, 2)
        Return szMonth & szDay & sYear
    End Function

    Public Function ArrayContains(ByVal Array() As String, ByVal SearchText As String) As Boolean
        For Each sArrayElement As String In Array
            ' The comparison follows the project's Option Compare setting. A Nothing array throws.
            If sArrayElement = SearchText Then
                Return True
            End If
        Next
        Return False
    End Function

    Public Function ArrayRemove(ByVal Array() As String, ByVal RemoveAtID As Integer, Optional ByVal NumofElementsToRemove As Integer = 1) As String()
        Dim ArrayList As New System.Collections.ArrayList
        Dim iAddPoint As Integer
        For iAddPoint = 0 To Array.Length - 1
            ' Indices RemoveAtID through RemoveAtID + NumofElementsToRemove - 1 are dropped. For
            ' five elements with RemoveAtID 1 and count 2, elements 0, 3 and 4 remain. A range
            ' outside the array removes nothing.
            If iAddPoint < RemoveAtID Or iAddPoint > ((RemoveAtID + NumofElementsToRemove) - 1) Then
                ArrayList.Add(Array(iAddPoint))
            End If
        Next
        Return DirectCast(ArrayList.ToArray(GetType(String)), String())
    End Function

    Public Function cRGB(ByVal R As Integer, ByVal G As Integer, ByVal B As Integer) As System.Drawing.Color
        Return System.Drawing.Color.FromArgb(R, G, B)
    End Function

    Public Function cBoolean(ByVal v As String) As Boolean
        ' Only "true" in any letter case gives True. Any other text, including Nothing (UCase
        ' returns "" for it), gives False.
        If UCase(v) = "TRUE" Then
            Return True
        Else
            Return False
        End If
    End Function

    Public Function FindAndReplace(ByVal OrginalString As String, ByVal FindString As String, ByVal ReplaceString As String) As String
        ' Purpose   :   Finds a string within a string, and replaces it
        ' Inputs    :   OrginalString   - Search we're searching in
        '               FindString      - String we are searching for
        '               ReplaceString   - String we will use to replace 
        '                                 the FindString with, if FindString
        '                                 is found in OrginalString
        ' Outputs   :   FindAndReplace - String with any found & replaced text
        Dim sFinalString As String
        Dim saSplitStringArray(0) As String
        Dim lSplitPoint As Long

        If InStr(OrginalString, FindString) = 0 Then
            'string to find is not found in original string, so return original string
            sFinalString = OrginalString
        Else
            ReDim saSplitStringArray(0) ' clear last search results
            ' Split keeps empty pieces, so adjacent matches are each replaced. "a,,b" with ","
            ' replaced by ";" gives "a;;b".
            saSplitStringArray = Split(OrginalString, FindString)
            ' loop through the split array
            For lSplitPoint = 0 To UBound(saSplitStringArray)
                sFinalString = sFinalString & saSplitStringArray(lSplitPoint)
                If lSplitPoint <> UBound(saSplitStringArray) Then
                    'this is not the last element in the split array, so tack the replace
                    'string on the end
                    sFinalString = sFinalString & ReplaceString
                End If
            Next lSplitPoint
        End If
        ' Once done, put the final string into the FindAndReplace variable
        FindAndReplace = sFinalString
    End Function

    Public Function CReplace(ByVal strExpression As String, ByVal strSearch As String, ByVal strReplace As String, ByVal intMode As Integer) As String
        Dim intNextPlace As Long        'Could also be intNextPlace As Int64
        Dim strNewString As String

        If intMode = 1 Then     'Text Comparison
            strNewString = ""
            strSearch = strSearch.ToUpper
            Dim strExpressionUpper As String
            strExpressionUpper = strExpression.ToUpper  'This is done once to make it faster
            intNextPlace = strExpressionUpper.IndexOf(strSearch)
            ' In mode 1 strSearch must not be empty: IndexOf of an empty string returns 0, so the
            ' position never moves past the end and the loop does not finish.
            Do Until intNextPlace < 0
                ' Positions come from the upper-cased copy but are used to cut the original, so
                ' both copies are trimmed by the same amount each pass to stay aligned. With
                ' "aXbxc", search "x" and replace "-", the result is "a-b-c".
                strNewString = strNewString & strExpression.Substring(0, intNextPlace) & strReplace
                strExpression = strExpression.Substring(intNextPlace + strSearch.Length)
                strExpressionUpper = strExpressionUpper.Substring(intNextPlace + strSearch.Length)
                intNextPlace = strExpressionUpper.IndexOf(strSearch)
            Loop

            strNewString = strNewString & strExpression
            CReplace = strNewString
        Else
            CReplace = strExpression.Replace(strSearch, strReplace) 'Use system function
        End If
    End Function

    Public Function cInteger(ByVal tString As String) As Integer
        Try
            ' CInt rounds to even, so "2.5" gives 2. A genuine "-1" cannot be told from a failed
            ' conversion.
            Return CInt(tString)
        Catch ex As Exception
            Return -1
        End Try
    End Function

    Public Function FileRead(ByVal sFileName As String) As String()
        ' PURPOSE:      Read from a text file.  This function assumes that the text
        '               file contains text, not binary data.  The text is read 
        '               line by line, and at the end, and array of string is 
        '               returned.  Each element in the array represents 1 line
        '               of text.
        ' PARAMETERS:   sFileName - fully qualified filename of text file to read
        ' RETURNS:      Array of strings, with each element being 1 line of text
        Dim swStreamReader As IO.StreamReader
        Dim sBuf As String
        Dim sBufArray() As String
        If FileExists(sFileName) Then
            ' open text file for reading
            swStreamReader = IO.File.OpenText(sFileName)
            Do While swStreamReader.Peek <> -1
                ' read 1 line from text file into the stream
                sBuf = swStreamReader.ReadLine()
                ' The array grows by one slot per line. An empty or missing file returns Nothing,
                ' not an empty array.
                If sBufArray Is Nothing Then
                    ReDim sBufArray(0)
                Else
                    ReDim Preserve sBufArray(sBufArray.Length)
                End If
                sBufArray(sBufArray.Length - 1) = sBuf
            Loop
            swStreamReader.Close()
            FileRead = sBufArray
        End If
    End Function

    Public Function FileClosed(ByVal sFileName As String, ByVal WaitMaxAsSeconds As Integer) As Boolean
        Dim lCount As Integer

        ' A missing file returns False, the same as a file that stayed locked.
        If System.IO.File.Exists(sFileName) Then
            lCount = 0
            Try
                Dim swStreamReader As IO.StreamReader
                swStreamReader = IO.File.OpenText(sFileName)
                swStreamReader.Close()
                'if code gets here, file is closed, so discontinue the loop
                Return True
            Catch ex As IO.IOException
                If WaitMaxAsSeconds > 0 Then
                    ' lCount starts at 0 and the loop runs until it passes WaitMaxAsSeconds, so up
                    ' to WaitMaxAsSeconds + 1 attempts are made, about one second apart. The
                    ' recursive call passes 0 so it never starts a wait of its own.
                    Do Until lCount > WaitMaxAsSeconds
                        lCount = lCount + 1
                        If FileClosed(sFileName, 0) Then
                            'open the file and immediately close it
                            Return True
                        Else
                            'keep waiting until the file closes
                            Pause(1)
                        End If
                    Loop
                    Return False
                Else
                    Return False
                End If
            End Try
        End If
        Return False
    End Function

    Public Function FileExists(ByVal sFileName As String) As Boolean
        If System.IO.File.Exists(sFileName) = True Then
            Return True
        Else
            Return False
        End If
    End Function

    Public Function DirectoryExists(ByVal sDirPath As String, ByVal CreateIfNotFound As Boolean) As Boolean
        If System.IO.Directory.Exists(sDirPath) Then
            Return True
        Else
            If CreateIfNotFound = True Then
                ' Errors from CreateDirectory, such as denied access, are not caught here. The
                ' re-check confirms that the folder is really present.
                System.IO.Directory.CreateDirectory(sDirPath)
                'check again and return function accordingly
                Return DirectoryExists(sDirPath, False)
            Else
                Return False
            End If
        End If
    End Function

    Public Function FileRename(ByVal sOldName As String, ByVal sNewName As String) As Boolean
        ' PURPOSE:  Rename a file, moving if necessary.  If a file of the new
        '           name already exists, the file is not renamed
        ' PARAMETERS:   sOldName = current (old) name of file.
        '               sNewName = new name of the file.  If this includes a 
        '                   path differenent than sOldName, the file will be 
        '                   moved to the new path and renamed.
        ' RETURNS:  True if the file is successfully renamed, False if not
        If FileExists(sOldName) And Not FileExists(sNewName) Then
            Try
                ' File.Move also moves across folders and volumes. If the target appears after the
                ' check above, Move throws an IOException, and that is caught as a False result.
                System.IO.File.Move(sOldName, sNewName)
            Catch ex As SystemException
                Return False
            End Try
        Else
            Return False
        End If
        Return True
    End Function

    Public Function DriveList() As String()
        ' PURPOSE:  Get a list of drive on the computer.
        ' PARAMETERS:   (none)
        ' RETURNS:  Array of strings listing drive letters
        Dim sBufArray() As String
        Dim sBuf As String
        For Each sBuf In System.IO.Directory.GetLogicalDrives()
            If sBufArray Is Nothing Then
                ReDim sBufArray(0)
                sBufArray(0) = sBuf
            Else
                ReDim Preserve sBufArray(sBufArray.Length)
                sBufArray(sBufArray.Length - 1) = sBuf
            End If
        Next
        DriveList = sBufArray
    End Function

    Public Function TrimFileName(ByVal sPath As String) As String
        ' PURPOSE:  Given a fully qualified file name (path and name),
        '           return the path with out the filename.
        ' PARAMS:   sPath - fully qualified filename
        ' RETURNS:  string with filename removed from sPath
        '           If source didn't contain any path, returns empty
        Dim sBufArray() As String
        Dim nCount As Integer
        ' For UNC paths the leading and trailing backslashes are trimmed before splitting, and
        ' "\\" is added back at the start. "C:\a\b.txt" gives "C:\a". "\\srv\share\f.txt" gives
        ' "\\srv\share". A name with no backslash leaves the result as Nothing.
        If sPath.StartsWith("\\") Then
            sBufArray = Split(sPath.Trim("\"c), "\")
        Else
            sBufArray = Split(sPath, "\")
        End If
        For nCount = 0 To sBufArray.Length - 2
            If nCount = 0 And sPath.StartsWith("\\") Then
                TrimFileName = "\\"
            End If
            TrimFileName = TrimFileName & sBufArray(nCount)
            If nCount < sBufArray.Length - 2 Then
                ' unless we're at the last item, add a backslash character to 
                ' the string result
                TrimFileName = TrimFileName & "\"
            End If
        Next nCount
    End Function

    Public Function TrimPath(ByVal spath As String) As String
        ' PURPOSE:  Given a fully qualified file name (path and name),
        '           return the filename only.
        ' PARAMS:   sPath - fully qualified filename
        ' RETURNS:  string with path removed from sPath and filename 
        '           extracted
        ' Cannot yet handle relative paths
        Dim sNoPath() As String
        If spath.StartsWith("\\") Then
            sNoPath = Split(spath.Trim("\"c), "\")
        ElseIf spath.StartsWith("http://") Then
            sNoPath = Split(spath.Trim("/"c), "/")
        Else
            sNoPath = Split(spath, System.IO.Path.DirectorySeparatorChar)
        End If
        Return sNoPath(sNoPath.Length - 1)
    End Function

    Public Sub OpenDocument(ByVal Target As String)
        ' Opens a web address or a document with the desktop's program for it. Mono's
        ' Process.Start does not reach xdg-open, so on Unix it is called directly; a missing
        ' document throws there as Process.Start does on Windows.
        If Environment.OSVersion.Platform = PlatformID.Unix Then
            If Not Target.StartsWith("http://") And Not System.IO.File.Exists(Target) Then
                Throw New System.IO.FileNotFoundException("Cannot find the specified file", Target)
            End If
            Process.Start(New ProcessStartInfo("xdg-open", """" & Target & """") With {.UseShellExecute = False})
        Else
            Process.Start(Target)
        End If
    End Sub

    Public Function TrimExtension(ByVal sFileName As String)
        ' PURPOSE:  Given a filename, return the filename but with the extension removed
        ' PARAMS:   sFileName - filename with a 3-character extension
        '           (e.g. .DOC, .XLS, .BMP etc.).
        ' RETURNS:  String, filename with the extension removed.  If the source filename
        '           did not include an extension, returns Nothing.
        ' Cannot yet handle relative paths
        Dim sNoExt() As String
        If InStr(sFileName, ".") > 0 Then
            ' Everything before the first dot is kept, whatever the extension length. "a.b.txt"
            ' gives "a", and "C:\my.dir\f.txt" gives "C:\my".
            sNoExt = Split(sFileName, ".")
            TrimExtension = sNoExt(0)
        End If
    End Function

    Public Function PathExists(ByVal sPath As String, ByVal Create As Boolean) As String
        ' PURPOSE:  Check to see if a path name exists, and optionally create it.
        ' PARAMS:   sPath - path to check
        '           Create - if True, create the path if it doesn't exist
        ' RETURNS:  "True" if the Path exists or it was created
        '           "False" if the path doesn't exist and wasn't created
        '           error message text if trying to create the path failed

        If Not System.IO.Directory.Exists(sPath) Then
            If Create Then
                Try
                    System.IO.Directory.CreateDirectory(sPath)
                Catch ex As Exception
                    Return ex.Message
                End Try
                Return "True" ' directory was created
            Else
                ' CStr(False) is "False", so callers compare against the strings "True" and
                ' "False". Any other value is an error message from CreateDirectory.
                PathExists = CStr(False)
            End If
        Else
            PathExists = "True" ' directory exists
        End If
    End Function

    Public Sub ShellandWait(ByVal ProcessPath As String)

        Try
            'Start the executable with its path
            Dim fileProc As New Process()
            fileProc.StartInfo.FileName = ProcessPath
            fileProc.StartInfo.WindowStyle = ProcessWindowStyle.Normal
            fileProc.Start()
            ' This blocks the calling thread until the process ends. Called on the UI thread, the
            ' form stops responding in the meantime.
            fileProc.WaitForExit()
            fileProc.Close()
        Catch
            MessageBox.Show("Could not start process " & ProcessPath, _
            "Error")
        End Try
    End Sub

    Public Sub Pause(ByVal iSeconds As Integer)
        ' 3 seconds becomes 3000 ms. Values above 2147483 overflow the Integer, and negative
        ' values make Sleep throw.
        iSeconds = iSeconds * 1000
        System.Threading.Thread.Sleep(iSeconds)
    End Sub

    Public Function GetMSIErrorCode(ByVal lPath As String, ByVal ReturnErrorDescription As Boolean)
        Dim iErrorCode As Integer
        Try
            Dim CurrentFileInfo() As String
            CurrentFileInfo = FileRead(lPath)
            Dim SearchArray() As String
            ' The code comes from the third-to-last line of the log, from the text after its last
            ' "returning". A line ending "returning 1603" gives 1603. A missing file, a log with
            ' fewer than three lines, or a non-numeric tail lands in the catch below.
            SearchArray = Split(CurrentFileInfo((CurrentFileInfo.Length - 3)), "returning")
            iErrorCode = CInt(Trim(SearchArray(SearchArray.Length - 1)))
        Catch ex As Exception
            ' On failure the exception message is returned in place of a description, so callers
            ' cannot tell the two apart by type.
            Return (ex.Message)
        End Try
        Select Case iErrorCode
            Case 0
                Return ("Error 0 - Action completed successfully. (ERROR_SUCCESS)")
            Case 2
                Return ("Error 2 - MSI File could not be found.  Please verify that the file exists.")
            Case 13
                Return ("Error 13 - The data is invalid.  (ERROR_INVALID_DATA)")
            Case 87
                Return ("Error 87 - One of the parameters was invalid.  (ERROR_INVALID_PARAMETER)")
            Case 1601
                Return ("Error 1601 - The Windows Installer service could not be accessed. Contact your support personnel to verify that the Windows Installer service is properly registered. (ERROR_INSTALL_SERVICE)")
            Case 1602
                Return ("Error 1602 - User cancel installation.  (ERROR_INSTALL_USEREXIT)")
            Case 1603
                Return ("Error 1603 - Fatal error during installation.  (ERROR_INSTALL_FAILURE)")
            Case 1604
                Return ("Error 1604 - Installation suspended, incomplete.  (ERROR_INSTALL_SUSPEND)")
            Case 1605
                Return ("Error 1605 - This action is only valid for products that are currently installed.  (ERROR_UNKNOWN_PRODUCT)")
            Case 1606
                Return ("Error 1606 - Feature ID not registered.  (ERROR_UNKNOWN_FEATURE)")
            Case 1607
                Return ("Error 1607 - Component ID not registered.  (ERROR_UNKNOWN_COMPONENT)")
            Case 1608
                Return ("Error 1608 - Unknown property.  (ERROR_UNKNOWN_PROPERTY)")
            Case 1609
                Return ("Error 1609 - Handle is in an invalid state.  (ERROR_INVALID_HANDLE_STATE)")
            Case 1610
                Return ("Error 1610 - The configuration data for this product is corrupt.  Contact your support personnel.  (ERROR_BAD_CONFIGURATION)")
            Case 1611
                Return ("Error 1611 - Component qualifier not present.  (ERROR_INDEX_ABSENT)")
            Case 1612
                Return ("Error 1612 - The installation source for this product is not available. Verify that the source exists and that you can access it.  (ERROR_INSTALL_SOURCE_ABSENT)")
            Case 1613
                Return ("Error 1613 - This installation package cannot be installed by the Windows Installer service. You must install a Windows service pack that contains a newer version of the Windows Installer service.  (ERROR_INSTALL_PACKAGE_VERSION)")
            Case 1614
                Return ("Error 1614 - Product is uninstalled.  (ERROR_PRODUCT_UNINSTALLED)")
            Case 1615
                Return ("Error 1615 - SQL query syntax invalid or unsupported.  (ERROR_BAD_QUERY_SYNTAX)")
            Case 1616
                Return ("Error 1616 - Record field does not exist.  (ERROR_INVALID_FIELD)")
            Case 1618
                Return ("Error 1618 - Another installation is already in progress. Complete that installation before proceeding with this install. (ERROR_INSTALL_ALREADY_RUNNING)")
            Case 1619
                Return ("Error 1619 - This installation package could not be opened. Verify that the package exists and that you can access it, or contact the application vendor to verify that this is a valid Windows Installer package.  (ERROR_INSTALL_PACKAGE_OPEN_FAILED)")
            Case 1620
                Return ("Error 1620 - This installation package could not be opened. Contact the application vendor to verify that this is a valid Windows Installer package.  (ERROR_INSTALL_PACKAGE_INVALID)")
            Case 1621
                Return ("Error 1621 - There was an error starting the Windows Installer service user interface. Contact your support personnel.  (ERROR_INSTALL_UI_FAILURE)")
            Case 1622
                Return ("Error 1622 - Error opening installation log file.  Verify that the specified log file location exists and is writable.  (ERROR_INSTALL_LOG_FAILURE)")
            Case 1623
                Return ("Error 1623 - This language of this installation package is not supported by your system.  (ERROR_INSTALL_LANGUAGE_UNSUPPORTED)")
            Case 1624
                Return ("Error 1624 - Error applying transforms. Verify that the specified transform paths are valid.  (ERROR_INSTALL_TRANSFORM_FAILURE)")
            Case 1625
                Return ("Error 1625 - This installation is forbidden by system policy. Contact your system administrator.  (ERROR_INSTALL_PACKAGE_REJECTED)")
            Case 1626
                Return ("Error 1626 - Function could not be executed.  (ERROR_FUNCTION_NOT_CALLED)")
            Case 1627
                Return ("Error 1627 - Function failed during execution.  (ERROR_FUNCTION_FAILED)")
            Case 1628
                Return ("Error 1628 - Invalid or unknown table specified.  (ERROR_INVALID_TABLE)")
            Case 1629
                Return ("Error 1629 - Data supplied is of wrong type.  (ERROR_DATATYPE_MISMATCH)")
            Case 1630
                Return ("Error 1630 - Data of this type is not supported.  (ERROR_UNSUPPORTED_TYPE)")
            Case 1631
                Return ("Error 1631 - The Windows Installer service failed to start. Contact your support personnel.  (ERROR_CREATE_FAILED)")
            Case 1632
                Return ("Error 1632 - The temp folder is either full or inaccessible. Verify that the temp folder exists and that you can write to it.  (ERROR_INSTALL_TEMP_UNWRITABLE)")
            Case 1633
                Return ("Error 1633 - This installation package is not supported on this platform. Contact your application vendor.  (ERROR_INSTALL_PLATFORM_UNSUPPORTED)")
            Case 1634
                Return ("Error 1634 - Component not used on this machine.  (ERROR_INSTALL_NOTUSED)")
            Case 1635
                Return ("Error 1635 - This patch package could not be opened.  Verify that the patch package exists and that you can access it, or contact the application vendor to verify that this is a valid Windows Installer patch package.  (ERROR_PATCH_PACKAGE_OPEN_FAILED)")
            Case 1636
                Return ("Error 1636 - This patch package could not be opened.  Contact the application vendor to verify that this is a valid Windows Installer patch package.  (ERROR_PATCH_PACKAGE_INVALID)")
            Case 1637
                Return ("Error 1637 - This patch package cannot be processed by the Windows Installer service. You must install a Windows service pack that contains a newer version of the Windows Installer service.  (ERROR_PATCH_PACKAGE_UNSUPPORTED)")
            Case 1638
                Return ("Error 1638 - Another version of this product is already installed. Installation of this version cannot continue. To configure or remove the existing version of this product, use Add/Remove Programs on the Control Panel.  (ERROR_PRODUCT_VERSION)")
            Case 1639
                Return ("Error 1639 - Invalid command line argument. Consult the Windows Installer SDK for detailed command line help.  (ERROR_INVALID_COMMAND_LINE)")
            Case 1640
                Return ("Error 1640 - Installation from a Terminal Server client session not permitted for current user.  (ERROR_INSTALL_REMOTE_DISALLOWED)")
            Case 1641
                Return ("Error 1641 - The installer has started a reboot.  This error code not available on Windows Installer version 1.0.  (ERROR_SUCCESS_REBOOT_INITIATED)")
            Case 1642
                Return ("Error 1642 - The installer cannot install the upgrade patch because the program being upgraded may be missing, or the upgrade patch updates a different version of the program. Verify that the program to be upgraded exists on your computer and that you have the correct upgrade patch.  (ERROR_PATCH_TARGET_NOT_FOUND)")
            Case 3010
                Return ("Error 3010 - A restart is required to complete the install. This does not include installs where the ForceReboot action is run. Note that this error will not be available until future version of the installer.  (ERROR_SUCCESS_REBOOT_REQUIRED)")
            Case Else
                Return ("Error Unknown - There is no description available for this error number")
        End Select
    End Function

    Public Function GetComputerName() As String
        'host name of the local machine
        Return System.Net.Dns.GetHostByName("localhost").HostName

    End Function

    Public Function LocalPathToUNCPath(ByVal lPath As String, ByVal ComputerName As String) As String
        ' Right drops the first three characters, so lPath must start with a drive letter, colon
        ' and backslash. "C:\data\x.txt" on "PC1" gives "\\PC1\C$\data\x.txt".
        Return "\\" & ComputerName & "\" & Left(lPath, 1) & "$\" & Right(lPath, lPath.Length - 3)
    End Function

    Public Sub MassDisable(ByVal xControl As Control, Optional ByVal bRadioBoxes As Boolean = False)
        Dim yControl As Control
        For Each yControl In xControl.Controls
            If TypeOf (yControl) Is RadioButton And Not bRadioBoxes Then
                Continue For
            End If
            yControl.Enabled = False
        Next yControl
    End Sub

    Public Function TimePassed(ByVal StartTime As Date, ByVal EndTime As Date)
        Dim sHours As String = DateDiff(DateInterval.Hour, StartTime, EndTime).ToString
        ' Each unit is the total difference minus the larger unit's total. From 10:00:00 to
        ' 11:05:07 the hours are 1, the minutes 65 - 60 = 5 ("05"), the seconds 3907 - 3900 = 7
        ' ("07"), giving "1:05:07". The hours are never padded or capped at 24.
        Dim sMins As String = (DateDiff(DateInterval.Minute, StartTime, EndTime) - DateDiff(DateInterval.Hour, StartTime, EndTime) * 60)

        If sMins.Length < 2 Then sMins = "0" & sMins
        Dim sSecs As String = (DateDiff(DateInterval.Second, StartTime, EndTime) - DateDiff(DateInterval.Minute, StartTime, EndTime) * 60)
        If sSecs.Length < 2 Then sSecs = "0" & sSecs
        Return sHours & ":" & sMins & ":" & sSecs
    End Function

    Public Function GetItemIndex(ByVal cBox As ComboBox, ByVal sItemText As String) As Integer
        Dim ai As Integer
        For ai = 0 To cBox.Items.Count - 1
            ' GetItemText uses the ComboBox's display text, so items bound through DisplayMember
            ' match on what the user sees. The first match wins.
            If cBox.GetItemText(cBox.Items.Item(ai)) = sItemText Then
                Return ai
            End If
        Next
        Return -1
    End Function

    Public Function GetCheckListBoxItemIndex(ByVal cBox As CheckedListBox, ByVal sItemText As String) As Integer
        Dim ai As Integer
        For ai = 0 To cBox.Items.Count - 1
            ' This compares the item object itself, not its display text.
            If cBox.Items.Item(ai) = sItemText Then
                Return ai
            End If
        Next
        Return -1
    End Function

    Public Function WrapString(ByVal TextToSplit As String, ByVal CharsPerLine As Integer) As String
        Dim TextLength

        If TextToSplit.Length < CharsPerLine Then Return TextToSplit

        Do Until TextToSplit = ""
            TextLength = CharsPerLine
            If TextToSplit.Length > TextLength Then
                ' Each remaining chunk must hold a space within its first CharsPerLine characters.
                ' Otherwise TextLength falls to 0 and Mid throws.
                Do While Mid(TextToSplit, TextLength, 1) <> Chr(32)
                    TextLength = TextLength - 1
                Loop
                ' Trim strips spaces only, and the text now ends in CR LF, so the space at the
                ' break point stays before the line break. "aaa bbb ccc" at 5 chars per line gives
                ' "aaa " CRLF "bbb " CRLF "ccc".
                WrapString = WrapString & Trim(Left(TextToSplit, TextLength) & Chr(13) & Chr(10))
                TextToSplit = Right(TextToSplit, Len(TextToSplit) - TextLength)
            Else
                WrapString = WrapString & Trim(Left(TextToSplit, TextLength))
                TextToSplit = ""
            End If
        Loop
        Return WrapString

    End Function

    Public Function ShortenPath(ByVal sPath As String) As String
        'outputs a string like this : C:\program files\...\adobestuff\adobe.exe
        'just like in Adobe.com, and other places, when you see a cropped pathname
        '[directory on drive 'd1']\[association1]\...[deepest sub]\[file]
        Dim parts() As String = sPath.Split("\"c)
        ' The first two segments and the last one are kept. "C:\a\b\c\f.exe" gives
        ' "C:\a\...\f.exe". A path with no backslash throws, because parts(1) does not exist.
        Return parts(0) & "\" & parts(1) & "\...\" & parts(parts.Length - 1)
    End Function

    Public Function GetFiles(ByVal dir As String, Optional ByVal Startswith As String = "") As ArrayList

        Dim arrFiles As New ArrayList

        If System.IO.Directory.Exists(dir) Then

            Dim di As New System.IO.DirectoryInfo(dir)

            Dim FI As System.IO.FileInfo() = di.GetFiles

            For Each fiItem As System.IO.FileInfo In FI

                ' An empty Startswith returns every file. Otherwise the prefix test upper-cases
                ' both sides, so case is ignored. Only files directly in dir are listed, and a
                ' missing dir gives an empty list.
                If Startswith = "" Or UCase(fiItem.ToString).StartsWith(UCase(Startswith)) Then
                    arrFiles.Add(fiItem.FullName)
                End If

            Next

        End If

        If arrFiles Is Nothing Then

            Return Nothing

        Else

            Return arrFiles

        End If

    End Function

    Public Function TreeNodeExists(ByVal tNode As TreeNode, ByVal NodeName As String) As Integer
        If tNode.GetNodeCount(False) < 1 Then
            Return -1
        Else
            Dim iNode As Integer

            For iNode = 0 To tNode.GetNodeCount(False) - 1
                ' Only direct children are searched, by exact Text. The first matching index is
                ' returned.
                If tNode.Nodes(iNode).Text = NodeName Then
                    Return iNode
                End If
            Next
            Return -1
        End If
    End Function

    Public Function TreeNodeAddNodeCount(ByVal tNode As TreeNode) As TreeNode
        If tNode.GetNodeCount(False) < 1 Then
            Return tNode
        Else
            Dim iNode As Integer
            For iNode = 0 To tNode.GetNodeCount(False) - 1
                ' GetNodeCount(True) counts all descendants, so a child with two children that
                ' each have one child is shown with " (4)". Text is changed in place, so a second
                ' call appends a second count.
                tNode.Nodes(iNode).Text = tNode.Nodes(iNode).Text & " (" & tNode.Nodes(iNode).GetNodeCount(True) & ")"
            Next
            Return tNode
        End If
    End Function

    Public Function IncrementStringCount(ByVal oString As String, ByVal cNames As String(), Optional ByVal startnum As Integer = 0) As String
        Dim ibuf As Integer = startnum
        If InStr(oString, "#") <> -1 Then
            ' Everything after the first "#" is dropped, and " #" plus a number is appended. "Grab
            ' #3" with "Grab #0" in cNames gives "Grab #1".
            Dim sbuf As String() = Split(oString, "#")
            oString = Trim(sbuf(0)) & " #"
        End If
        If Not cNames Is Nothing Then
            Dim ai As Integer
            For ai = 0 To cNames.Length - 1
                If cNames(ai) = oString & ibuf.ToString Then
                    ibuf = ibuf + 1
                    ' A lower name may stand later in the list: look through it again.
                    ai = -1
                End If
            Next
        Else
            Return oString & ibuf
        End If
        Return oString & ibuf.ToString
    End Function

    Public Function SecondsToZero(ByVal iDate As Date) As DateTime

        ' Only seconds and milliseconds are removed. Ticks below one millisecond stay, so the
        ' result can still be a fraction of a millisecond past the minute.
        Return (iDate.AddSeconds(0 - iDate.Second)).AddMilliseconds(0 - iDate.Millisecond)
    End Function

    Public Function UTCDateToStandardDate(ByVal dtmInstallDate As String)

        If dtmInstallDate Is Nothing Then
            Return Nothing
        End If

        ' Characters 1-4 are the year, 5-6 the month, 7-8 the day and 9-14 hh mm ss. Anything
        ' after position 14, including the offset, is ignored. The month/day/year string is parsed
        ' by CDate, so it is read under the current culture's date order.
        UTCDateToStandardDate = CDate(Mid(dtmInstallDate, 5, 2) & "/" & Mid(dtmInstallDate, 7, 2) & "/" & Left(dtmInstallDate, 4) & Chr(32) & Mid(dtmInstallDate, 9, 2) & ":" & Mid(dtmInstallDate, 11, 2) & ":" & Mid(dtmInstallDate, 13, 2))
        '- Mid( Date and Time info ) in WMI
        '+ SS denotes the number of Days , Hours , Minutes and Seconds between that same Date and Time information (GMT)
        '12 - Difference between local time and GMT in units of minutes
        '10-12 - Minutes
        '8-10 - The Hour (military 24 hour)
        '6-8 - The day in reference to the Month
        '4-6 - The month (always a 2 digit number)
        '0-4 - The Year
        'expected result from above data would be  
        'ie: "8/26/2006 10:05:35 AM"
    End Function

    Public Function StandardDateToUTCDate(ByVal StandardDate As DateTime)
        '- Mid( Date and Time info ) in WMI
        '+ SS denotes the number of Days, Hours, Minutes and Seconds between that same Date and Time and the GMT information 
        '12 - Difference between local time and GMT in units of minutes
        '10-12 - Minutes
        '8-10 - The Hour (military 24 hour)
        '6-8 - The day in reference to the Month
        '4-6 - The month (always a 2 digit number)
        '0-4 - The Year
        'expected input for the above data would be 
        '8/26/2006 11:12:55 AM
        Dim RealDay As Object
        Dim RealMonth As Object
        Dim RealYear As Object = StandardDate.Year
        RealMonth = StandardDate.Month
        If Len(CStr(RealMonth)) = 1 Then RealMonth = "0" & RealMonth
        RealYear = RealYear & RealMonth
        RealDay = StandardDate.Day
        If Len(CStr(RealDay)) = 1 Then RealDay = "0" & RealDay
        ' The time of day is always written as zeros, so only the date part of StandardDate is
        ' kept. Month 8, day 5 and year 2031 give "20310805000000.000000" before the offset.
        RealYear = RealYear & RealDay & "000000.000000"
        ' The offset is the local UTC offset in minutes at StandardDate, so daylight time is
        ' included. "+000;-000" always writes a sign, so an offset of -300 gives "-300" and zero
        ' gives "+000".
        RealYear = RealYear & Format(System.TimeZone.CurrentTimeZone.GetUtcOffset(StandardDate).TotalMinutes, "+000;-000")

        Return RealYear
    End Function

    Private Function TreeCreateState(ByVal e As TreeNode) As ArrayList
        Dim iNode1 As Integer
        Dim iNode2 As Integer
        Dim iNode3 As Integer

        For iNode1 = 0 To e.GetNodeCount(False) - 1
            For iNode2 = 0 To e.Nodes(iNode1).GetNodeCount(False) - 1
                For iNode3 = 0 To e.Nodes(iNode1).Nodes(iNode2).GetNodeCount(False) - 1
                Next
            Next
        Next
    End Function

    Private Function GetChildNodes(ByVal e As TreeNode) As String
        Dim iNode As Integer
        Dim sNewChild As String
        For iNode = 0 To e.GetNodeCount(False) - 1
            sNewChild = e.Nodes(iNode).FullPath
            If e.Nodes(iNode).GetNodeCount(False) > 1 Then
                GetChildNodes(e.Nodes(iNode))
            End If

        Next
    End Function

    Public Function GetChildNodes2(ByVal e As TreeNode, Optional ByVal iNum As Integer = 0) As String
        Dim ChildNodes As String
        Dim iNode As Integer
        Dim sNewChild As String
        For iNode = 0 To e.GetNodeCount(False) - 1
            ChildNodes = ChildNodes & iNum.ToString & ":"
            sNewChild = ""
            If e.Nodes(iNode).GetNodeCount(False) > 1 Then
                sNewChild = GetChildNodes2(e.Nodes(iNode), iNode)
            End If
            ChildNodes = ChildNodes & sNewChild & vbCrLf
        Next
        Return ChildNodes
    End Function
End Module
