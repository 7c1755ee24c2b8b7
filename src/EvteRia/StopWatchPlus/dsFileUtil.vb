' Loads and saves the app's time sheet, preferences, timer list and authorization text at paths
' held in the shared preferences object, and supplies file, resource and string helpers used
' around them. When the app reports it is not authorized, the time sheet and timers come from
' resources embedded in the assembly, and their saves write nothing. Load methods create a missing
' file and run a Read permission assert before reading, while save methods do the same with Write
' before replacing the whole file. autosave ties the saves together: it calls each one only when
' that document's dirty flag is set, and sends IOExceptions to a separate error handler on the
' shared app for each document. The rest holds directory and file deletion checks, moves,
' splitting and find-and-replace on strings, URL encoding, and opening a URL on both .NET and
' Mono.
Imports System.Drawing
Imports System.Resources
Imports System.IO
Imports System.Text
Imports System.Security
Imports System.Security.Permissions

Namespace StopWatchPlus.EvteRia.StopWatchPlus

''' <summary>
''' Collection of static methods for accessing the file system.
''' Also includes utilities for moving stuff around the file system.
''' </summary>
Public Class dsFileUtil
    Private Shared timesheetFileLock As Integer = -1
    ''' <summary>
    ''' Cache for canWriteToAuthCodeFile: once the probe has run, later calls return its stored
    ''' result without touching the disk. Nothing shown resets these flags, so the first result
    ''' holds for the rest of the process.
    ''' </summary>
    Private Shared triedToWriteAuthCode As Boolean = False
    Private Shared authCodeWriteFailed As Boolean = False
    ''' <summary>
    ''' Prefix for manifest resource names, so that resource "demo-timers.txt" is looked up as
    ''' "StopWatchPlus.demo-timers.txt".
    ''' </summary>
    Private Shared AssemblyName As String = "StopWatchPlus"

    ''' <summary>
    ''' The three Try blocks are independent, so an IOException while saving the time sheet still
    ''' lets preferences and timers be saved. A dirty flag is cleared only after its save returns,
    ''' so a thrown IOException leaves it set and the next autosave tries again. Exceptions other
    ''' than IOException propagate to the caller.
    ''' </summary>
    Public Shared Sub autosave()
        Try
            If dsTimeSheet.sharedTimeSheet.isDirty Then
                saveTable()
                ' This runs even when saveTable wrote nothing (unauthorized, or canBeSaved False),
                ' so such a sheet is not offered to later autosaves.
                dsTimeSheet.sharedTimeSheet.setDirty(False)
            End If
        Catch e As System.IO.IOException
            dsStopWatchApp.sharedApp.fileTSWriteError()
        End Try
        Try
            If dsPreferences.Prefs().dirty Then
                savePrefs()
                dsPreferences.Prefs.dirty = False
            End If
        Catch e As System.IO.IOException
            dsStopWatchApp.sharedApp.filePrefsWriteError()
        End Try
        Try
            If dsTimerArray.TimerArray().dirty Then
                saveTimers()
                dsTimerArray.TimerArray().dirty = False
            End If
        Catch e As System.IO.IOException
            dsStopWatchApp.sharedApp.fileTimersWriteError()
        End Try
    End Sub

    ''' <summary>
    ''' Checks the whole tree: it returns False on the first read-only file, or on a Write
    ''' permission refused for any file or subdirectory at any depth. A missing directory throws
    ''' from GetFiles rather than returning False. Each Assert is reverted at once, as a stack frame
    ''' holds only one.
    ''' </summary>
    Public Shared Function canDeleteDirectory(ByVal directoryPath As String) As Boolean
        Dim filePaths As String() = Directory.GetFiles(directoryPath)
        Dim directoryPaths As String() = Directory.GetDirectories(directoryPath)
        Try
            Dim perm As FileIOPermission = New FileIOPermission(FileIOPermissionAccess.Write, directoryPath)
            perm.Assert()
            CodeAccessPermission.RevertAssert()
        Catch e As SecurityException
            Return False
        End Try
        Dim filePath As String
        For Each filePath In filePaths
            ' The attribute value is a bit set, so And isolates the ReadOnly bit. For example,
            ' ReadOnly plus Archive, And ReadOnly, equals ReadOnly, so the method returns False.
            If (System.IO.File.GetAttributes(filePath) And IO.FileAttributes.ReadOnly) = IO.FileAttributes.ReadOnly Then
                Return False
            End If
            Try
                Dim perm As FileIOPermission = New FileIOPermission(FileIOPermissionAccess.Write, filePath)
                perm.Assert()
                CodeAccessPermission.RevertAssert()
            Catch e As SecurityException
                Return False
            End Try
        Next

        Dim pathInDirectory As String
        For Each pathInDirectory In directoryPaths
            If Not canDeleteDirectory(pathInDirectory) Then
                Return False
            End If
            Try
                ' The recursive call above has already asserted Write on this same path at its own
                ' start.
                Dim perm As FileIOPermission = New FileIOPermission(FileIOPermissionAccess.Write, pathInDirectory)
                perm.Assert()
                CodeAccessPermission.RevertAssert()
            Catch e As SecurityException
                Return False
            End Try
        Next

        Return True
    End Function

    Public Shared Function deleteDirectory(ByVal directoryPath As String) As Boolean
        ' The check and the delete are separate steps, so the tree can change in between.
        ' Directory.Delete with True removes every file and subdirectory, and its exceptions
        ' propagate. Nothing is deleted when the check fails.
        If Not canDeleteDirectory(directoryPath) Then
            Return False
        End If
        Directory.Delete(directoryPath, True)
        Return True
    End Function

    Public Shared Function canDeleteFile(ByVal filePath As String) As Boolean
        ' File.GetAttributes throws for a missing file rather than returning False.
        If (System.IO.File.GetAttributes(filePath) And IO.FileAttributes.ReadOnly) = IO.FileAttributes.ReadOnly Then
            Return False
        End If
        Try
            Dim perm As FileIOPermission = New FileIOPermission(FileIOPermissionAccess.Write, filePath)
            perm.Assert()
        Catch e As SecurityException
            Return False
        End Try
        Return True
    End Function

    Public Shared Function deleteFile(ByVal filePath As String) As Boolean
        If Not canDeleteFile(filePath) Then
            Return False
        End If
        File.Delete(filePath)
        Return True
    End Function

    ''' <summary>
    ''' When authorized, reads the whole file and appends its records to the shared time sheet
    ''' without registering an undo step. It returns False for a missing file or an IOException,
    ''' while parse errors propagate. When not authorized, filePath is ignored, the embedded demo
    ''' time sheet is appended and the result is always True.
    ''' </summary>
    Public Shared Function importTable(ByVal filePath As String) As Boolean
        If dsStopWatchApp.isAuthorized Then
            If Not File.Exists(filePath) Then
                Return False
            End If
            Try
                Dim fileStream As New StreamReader(filePath)
                Dim contentsOfFile As String = fileStream.ReadToEnd()
                fileStream.Close()
                dsTimeSheet.sharedTimeSheet().insertRecordsFromStringWithoutUndoRegistration(contentsOfFile)
                Return True
            Catch e As IOException
                Return False
            End Try
        End If

        Dim contents As String = readStringFromResourceFile("demo-timesheet.txt")
        dsTimeSheet.sharedTimeSheet.insertRecordsFromStringWithoutUndoRegistration(contents)
        Return True
    End Function


    ''' <summary>
    ''' ensureFileExists runs before the authorization check, so an empty timer file is created even
    ''' in demo mode.
    ''' </summary>
    Public Shared Sub loadTimers()
        Dim timerFilePath As String = dsPreferences.Prefs().timerFilePath()
        dsFileUtil.ensureFileExists(timerFilePath)
        dsFileUtil.ensureFileCanRead(timerFilePath)
        ' Only IOException falls back. The fallback adds one timer titled "Timer 1" and then calls
        ' autosave, which writes it only if the timer array reports itself dirty. Failures in the
        ' two ensure calls above are outside the Try and propagate.
        Try
            Dim timerString As String
            If dsStopWatchApp.isAuthorized() Then
                timerString = dsFileUtil.readStringFromFile(timerFilePath)
            Else
                timerString = readStringFromResourceFile("demo-timers.txt")
            End If
            dsTimerArray.TimerArray.initWithXML(timerString)
        Catch e As IO.IOException
            Dim dummyTimerController As dsTimerController = New dsTimerController(Nothing, Nothing)
            dummyTimerController.timer.title = "Timer 1"
            dsTimerArray.TimerArray.addTimerController(dummyTimerController)
            autosave()
        End Try
    End Sub

    ''' <summary>
    ''' The XML is built before the file is touched, and writeStringToFile replaces the whole file
    ''' with it.
    ''' </summary>
    Public Shared Sub saveTimers()
        If Not dsStopWatchApp.isAuthorized Then Return
        Dim timerFilePath As String = dsPreferences.Prefs().timerFilePath
        Dim timerString As String = dsTimerArray.TimerArray().toXML.ToString
        dsFileUtil.ensureFileExists(timerFilePath)
        dsFileUtil.ensureFileCanWrite(timerFilePath)
        dsFileUtil.writeStringToFile(timerString, timerFilePath)
        dsTimerArray.TimerArray.dirty = False
    End Sub

    ''' <summary>
    ''' Unlike the other loaders, this runs whether or not the app is authorized. A freshly created
    ''' empty file yields "" as the auth code XML.
    ''' </summary>
    Public Shared Sub loadAuthorization()
        Dim authPath As String = dsPreferences.Prefs().authorizationPath()
        dsFileUtil.ensureFileExists(authPath)
        dsFileUtil.ensureFileCanRead(authPath)

        Dim authCode As String = dsFileUtil.readStringFromFile(authPath)
        dsPreferences.Prefs().authCodeXML = authCode
    End Sub

    ''' <summary>
    ''' A parse error in the user's file ends the app through exitWithError, with the failing record
    ''' and line number in the message. The demo branch has no such handler, so its parse errors
    ''' propagate.
    ''' </summary>
    Public Shared Sub loadTable()
        If dsStopWatchApp.isAuthorized Then
            Dim timeSheetFilePath As String = dsPreferences.Prefs().timeSheetFilePath
            dsFileUtil.ensureFileExists(timeSheetFilePath)
            dsFileUtil.ensureFileCanRead(timeSheetFilePath)
            Dim timeSheetString As String = dsFileUtil.readStringFromFile(timeSheetFilePath)
            Dim timeSheet As dsTimeSheet = dsTimeSheet.sharedTimeSheet()
            Try
                timeSheet.insertRecordsFromStringWithoutUndoRegistration(timeSheetString)
            Catch e As dsParseException
                Dim message As String = "Encountered an error while reading from the time sheet.  The error was " + e.Message + " and occurred on the line: """ + e.badRecordString + """ (line number: " + e.lineNumberString + ").  We recommend you edit your time sheet file using a text editor to fix this problem."
                dsStopWatchApp.sharedApp.exitWithError(message)
            End Try
        Else
            Dim timeSheetString As String = readStringFromResourceFile("demo-timesheet.txt")
            dsTimeSheet.sharedTimeSheet.insertRecordsFromStringWithoutUndoRegistration(timeSheetString)
        End If
    End Sub

    Public Shared Sub saveTable()
        ' VB's And does not short-circuit, so canBeSaved is evaluated even when the app is not
        ' authorized.
        If dsStopWatchApp.isAuthorized() And dsTimeSheet.sharedTimeSheet().canBeSaved Then
            Dim timeSheet As dsTimeSheet = dsTimeSheet.sharedTimeSheet()
            Dim timeSheetPath As String = dsPreferences.Prefs().timeSheetFilePath
            Dim timeSheetString As String = timeSheet.ToString()
            dsFileUtil.ensureFileExists(timeSheetPath)
            dsFileUtil.ensureFileCanWrite(timeSheetPath)
            dsFileUtil.writeStringToFile(timeSheetString, timeSheetPath)
            timeSheet.setDirty(False)
        End If
    End Sub

    ''' <summary>
    ''' When not authorized, the preferences already in memory are left untouched, since there is no
    ''' embedded demo source for them.
    ''' </summary>
    Public Shared Sub loadPrefs()
        If dsStopWatchApp.isAuthorized() Then
            Dim prefsPath As String = dsPreferences.Prefs().prefsFilePath
            dsFileUtil.ensureFileExists(prefsPath)
            dsFileUtil.ensureFileCanRead(prefsPath)
            Dim prefsString As String = dsFileUtil.readStringFromFile(prefsPath)
            dsPreferences.Prefs.initWithXML(prefsString)
        End If
    End Sub

    ''' <summary>
    ''' Probes by reading the authorization file and writing the same text back. Any exception, such
    ''' as a missing file or refused access, counts as failure. Only the first call does this, and
    ''' the outcome is cached in the two shared flags.
    ''' </summary>
    Public Shared Function canWriteToAuthCodeFile() As Boolean
        If triedToWriteAuthCode Then
            Return Not authCodeWriteFailed
        End If

        Try
            dsFileUtil.writeStringToFile(dsFileUtil.readStringFromFile(dsPreferences.Prefs.authorizationPath), dsPreferences.Prefs.authorizationPath)
            authCodeWriteFailed = False
        Catch e As Exception
            authCodeWriteFailed = True
        End Try
        triedToWriteAuthCode = True
        Return Not authCodeWriteFailed
    End Function

    Public Shared Sub savePrefs()
        If dsStopWatchApp.isAuthorized() Then
            Dim prefsPath As String = dsPreferences.Prefs().prefsFilePath
            dsFileUtil.ensureFileExists(prefsPath)
            dsFileUtil.ensureFileCanWrite(prefsPath)
            dsFileUtil.writeStringToFile(dsPreferences.Prefs().toXML().ToString(), prefsPath)
            dsPreferences.Prefs.dirty = False
        End If

        ' This part is independent of authorization: the auth code is written whenever the probe
        ' succeeded, even in demo mode.
        If canWriteToAuthCodeFile() Then
            Dim authCodeString As String = dsPreferences.Prefs().authCodeXML()
            ' No ensureFileExists is needed here, because the probe could succeed only by reading
            ' this file, so it existed at that point.
            dsFileUtil.ensureFileCanWrite(dsPreferences.Prefs().authorizationPath)
            dsFileUtil.writeStringToFile(authCodeString, dsPreferences.Prefs().authorizationPath)
        End If
    End Sub

    ''' <summary>
    ''' Splits on every occurrence of delimiter and returns an Object array. "a,,b" gives "a", "",
    ''' "b". "a,b," gives "a", "b", "" unless throwOutFinalEmptyItem is True, which drops only that
    ''' trailing empty piece. An empty toParse gives one "" or, with the flag, nothing. The
    ''' delimiter must be non-empty, since start advances by its length.
    ''' </summary>
    Public Shared Function parseStringArray(ByVal toParse As String, ByVal delimiter As String, Optional ByVal throwOutFinalEmptyItem As Boolean = False) As Array
        Dim start As Integer = 0
        Dim position As Integer = 0
        Dim result As New ArrayList()
        Dim length As Integer = delimiter.Length
        position = toParse.IndexOf(delimiter, start)
        While position <> -1
            Dim substringLength As Integer = position - start
            Dim substring As String = toParse.Substring(start, substringLength)
            result.Add(substring)
            start = position + length
            position = toParse.IndexOf(delimiter, start)
        End While
        If (start <> toParse.Length) Or Not throwOutFinalEmptyItem Then
            result.Add(toParse.Substring(start, toParse.Length - start))
        End If
        Return result.ToArray()
    End Function

    ''' <summary>
    ''' The preference changes only when the file can be created, read and written. IOException and
    ''' SecurityException are logged to the console and leave the old path in place, while other
    ''' exception types propagate.
    ''' </summary>
    Public Shared Sub setTimeSheetFilePath(ByVal tsFile As String)
        Try
            dsFileUtil.ensureFileExists(tsFile)
            dsFileUtil.ensureFileCanRead(tsFile)
            dsFileUtil.ensureFileCanWrite(tsFile)
            dsPreferences.Prefs.timeSheetFilePath = tsFile
        Catch e As IO.IOException
            Console.Out.WriteLine("IOException: Can't set time sheet to file: " + tsFile)
        Catch e As SecurityException
            Console.Out.WriteLine("SecurityException: Can't set time sheet to file: " + tsFile)
        End Try
    End Sub

    ''' <summary>
    ''' Creates every missing parent directory, then an empty file. An existing file is left
    ''' untouched. The stream is closed at once, so later readers and writers can open the file.
    ''' </summary>
    Public Shared Sub ensureFileExists(ByVal filePath As String)
        If Not IO.File.Exists(filePath) Then
            Dim dirPath As String = New FileInfo(filePath).DirectoryName
            If Not IO.Directory.Exists(dirPath) Then
                IO.Directory.CreateDirectory(dirPath)
            End If

            Dim fileStream As FileStream = IO.File.Create(filePath)
            If fileStream Is Nothing Then
                Console.Out.WriteLine("Can't create file " & filePath)
                Throw (New IOException("Can't create file " & filePath))
            Else
                fileStream.Close()
            End If
        End If
    End Sub

    ''' <summary>
    ''' The Assert belongs to this method's own stack frame and lapses when it returns. Its visible
    ''' effect is the SecurityException thrown when the code lacks the permission, which callers
    ''' such as setTimeSheetFilePath catch.
    ''' </summary>
    Public Shared Sub ensureFileCanRead(ByVal filePath As String)
        Dim permission As FileIOPermission = New FileIOPermission(System.Security.Permissions.FileIOPermissionAccess.Read, filePath)
        permission.Assert()
    End Sub

    Public Shared Sub ensureFileCanWrite(ByVal filePath As String)
        Dim permission As FileIOPermission = New FileIOPermission(System.Security.Permissions.FileIOPermissionAccess.Write, filePath)
        permission.Assert()
    End Sub

    ''' <summary>
    ''' Does nothing when the source is missing. The destination is deleted first because File.Move
    ''' throws when its target already exists.
    ''' </summary>
    Public Shared Sub moveFileOverwriting(ByVal originalLocation As String, ByVal newLocation As String)
        If IO.File.Exists(originalLocation) Then
            If IO.File.Exists(newLocation) Then IO.File.Delete(newLocation)
            IO.File.Move(originalLocation, newLocation)
        End If
    End Sub

    ''' <summary>
    ''' Uses the system temp path, or the fixed Windows temp folder when it exists and a Write
    ''' assert on it succeeds. The new name is the hash code of the temp directory path, with no
    ''' extension. The file is only moved here, not deleted.
    ''' </summary>
    Public Shared Sub moveFileToTempDirectoryForDeletion(ByVal originalLocation As String)
        Dim filename As String = IO.Path.GetFileNameWithoutExtension(originalLocation)
        Dim extension As String = IO.Path.GetExtension(originalLocation)
        Dim tempDir As String = IO.Path.GetTempPath & IO.Path.DirectorySeparatorChar
        Dim windowsTempDir As String = "C:\Windows\Temp"
        If IO.Directory.Exists(windowsTempDir) Then
            Try
                Dim permission As FileIOPermission = New FileIOPermission(System.Security.Permissions.FileIOPermissionAccess.Write, windowsTempDir)
                permission.Assert()
                tempDir = windowsTempDir & IO.Path.DirectorySeparatorChar
            Catch e As Exception
                ' this should never happen.
            End Try
        End If
        filename = tempDir.GetHashCode().ToString()
        Dim newLocation As String = tempDir + filename
        ' On a name collision, the next candidate is the hash of the whole previous candidate
        ' path. This forms a chain of names that ends at the first one not already present.
        While IO.File.Exists(newLocation)
            Dim hash As Integer = newLocation.GetHashCode()
            newLocation = tempDir & hash
        End While
        IO.File.Move(originalLocation, newLocation)
    End Sub

    ''' <summary>
    ''' Reads line by line until Peek reports the end, so an empty file returns "".
    ''' </summary>
    Public Shared Function readStringFromFile(ByVal filePath As String) As String
        Dim inStream As New IO.StreamReader(filePath)
        Dim total As String = ""
        While inStream.Peek <> -1
            total = total + inStream.ReadLine() + "\n"
        End While
        inStream.Close()
        Return total
    End Function

    ''' <summary>
    ''' The StreamWriter creates the file or truncates an existing one, so the text fully replaces
    ''' the old contents. Nothing is appended after it.
    ''' </summary>
    Public Shared Sub writeStringToFile(ByVal stringToWrite As String, ByVal filePath As String)
        Dim outStream As New IO.StreamWriter(filePath)
        outStream.Write(stringToWrite)
        outStream.Close()
    End Sub

    ''' <summary>
    ''' GetManifestResourceStream returns Nothing for an unknown name, and the StreamReader
    ''' constructor then throws ArgumentNullException.
    ''' </summary>
    Public Shared Function readStringFromResourceFile(ByVal resourceName As String) As String
        Dim assembly As Reflection.Assembly = Reflection.Assembly.GetExecutingAssembly()
        Dim inStream As New IO.StreamReader(assembly.GetManifestResourceStream(AssemblyName + "." + resourceName))
        Dim contents As String = inStream.ReadToEnd()
        inStream.Close()
        Return contents
    End Function

    ''' <summary>
    ''' On any load failure, exitWithError is called, and Nothing is returned if that call comes
    ''' back.
    ''' </summary>
    Public Shared Function imageFromResourceName(ByVal name As String) As Bitmap
        Dim image As Bitmap
        Dim assembly As Reflection.Assembly = Reflection.Assembly.GetExecutingAssembly()
        Dim istream As System.IO.Stream = assembly.GetManifestResourceStream(AssemblyName + "." + name)
        Try
            image = CType(Bitmap.FromStream(istream), Bitmap)
        Catch e As Exception
            dsStopWatchApp.sharedApp.exitWithError("Encountered error while loading image resource named: " + name + ".  StopWatch Plus will exit.  Please contact EvteRia for assistance.")
            image = Nothing
        End Try
        Return image
    End Function

    Public Shared Function iconFromResourceName(ByVal name As String) As Icon
        Dim icon As Icon
        Dim assembly As Reflection.Assembly = Reflection.Assembly.GetExecutingAssembly()
        Dim istream As IO.Stream = assembly.GetManifestResourceStream(AssemblyName + "." + name)
        Try
            icon = New Icon(istream)
        Catch e As Exception
            dsStopWatchApp.sharedApp.exitWithError("Encountered error while loading icon resource named: " + name + ".  StopWatch Plus will exit.  Please contact EvteRia for assistance.")
            icon = New Icon(istream)
        End Try
        Return icon
    End Function

    ''' <summary>
    ''' Opens a web or mail URL in the browser or mail program. Mono 6.8 never hands a URL on to
    ''' xdg-open itself, so under Mono xdg-open is run directly.
    ''' </summary>
    Public Shared Sub openURL(ByVal url As String)
        ' The type Mono.Runtime exists only under Mono. Elsewhere, Process.Start hands the URL to
        ' the shell's registered handler. The quotes keep a URL containing spaces or "&" as a
        ' single argument.
        If Type.GetType("Mono.Runtime") Is Nothing Then
            System.Diagnostics.Process.Start(url)
        Else
            System.Diagnostics.Process.Start("xdg-open", """" & url & """")
        End If
    End Sub

    ' performs Url encoding.  should use System.Web.HttpUtility, but for some reason won't compile.
    Public Shared Function urlEncode(ByVal urlToEncode As String) As String
        ' Create Hash table containing invalid URL characters 
        ' and their encodings 
        Dim invalidCharacters As Hashtable = New Hashtable(7)

        ' I get it now... dumb characters.
        invalidCharacters.Add(vbCrLf, "%0D%0A")

        ' Characters not listed here, such as letters, digits, ".", "-", "_", "!", "*", "$", "|"
        ' and non-ASCII text, pass through unchanged.
        invalidCharacters.Add(";", "%3B")
        invalidCharacters.Add("/", "%2F")
        invalidCharacters.Add("?", "%3F")
        invalidCharacters.Add(":", "%3A")
        invalidCharacters.Add("@", "%40")
        invalidCharacters.Add("=", "%3D")
        invalidCharacters.Add("""", "%22")
        invalidCharacters.Add("#", "%23")
        invalidCharacters.Add("{", "%7B")
        invalidCharacters.Add("}", "%7D")
        invalidCharacters.Add("\", "%5C")
        invalidCharacters.Add("^", "%5E")
        invalidCharacters.Add("~", "%7E")
        invalidCharacters.Add("[", "%5B")
        invalidCharacters.Add("]", "%5D")
        invalidCharacters.Add(" ", "%20")
        invalidCharacters.Add("<", "%3C")
        invalidCharacters.Add(">", "%3E")
        invalidCharacters.Add("&", "%26")
        invalidCharacters.Add("`", "%60")
        invalidCharacters.Add("(", "%28")
        invalidCharacters.Add(")", "%29")
        invalidCharacters.Add("'", "%27")
        invalidCharacters.Add(",", "%2C")
        invalidCharacters.Add("+", "%2B")

        ' Encode URL-invalid characters to make URL valid; "%" first, since the others add it
        urlToEncode = findAndReplace(urlToEncode, "%", "%25")
        ' Worked example: "a b%" becomes "a b%25" after the "%" step, then "a%20b%25" once the
        ' space key is reached.
        Dim enumerator As IEnumerator = invalidCharacters.Keys.GetEnumerator()
        Dim findString As String
        Dim replaceString As String
        ' The order of the Hashtable keys does not matter: no replacement text contains any key,
        ' so nothing is encoded twice. CR or LF are replaced only as the pair CR LF.
        While enumerator.MoveNext()
            findString = CStr(enumerator.Current)
            replaceString = CStr(invalidCharacters.Item(findString))
            urlToEncode = findAndReplace(urlToEncode, findString, replaceString)
        End While
        Return urlToEncode
    End Function

    ' Function to find instances of one string in a 
    ' larger string, and replace them 
    Public Shared Function findAndReplace(ByVal theString As String, ByVal find As String, ByVal replace As String) As String
        ' pos starts at -findLen, so the first search begins at index 0. Each later search resumes
        ' just past the previous match, so matches never overlap. Example: "a;b;c" with ";" and
        ' "%3B" finds index 1, then 3, then no more, giving "a%3Bb%3Bc". find must be non-empty,
        ' because an empty match never moves the search forward.
        Dim result As String = ""
        Dim findLen As Integer = find.Length
        Dim replaceLen As Integer = replace.Length
        Dim pos As Integer = -findLen
        ' With no match at all, the input is returned as it is and the loop never runs.
        Dim searching As Boolean = (theString.IndexOf(find) <> -1)
        If Not searching Then
            result = theString
        End If

        While searching
            Dim nextPos As Integer = theString.IndexOf(find, pos + findLen)
            If nextPos >= 0 Then
                Dim substringLength As Integer = nextPos - (pos + findLen)
                result += theString.Substring(pos + findLen, substringLength) + replace
                pos = nextPos
            Else
                result += theString.Substring(pos + findLen)
                searching = False
            End If
        End While
        Return result
    End Function


End Class

End Namespace
