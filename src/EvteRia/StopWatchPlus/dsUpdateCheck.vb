' Checks for a newer build by reading an XML feed, comparing its buildNumber with
' dsStopWatchApp.buildNumber and offering to open the download location in the default browser.
' Every outcome, including any failure, is reported in a message box.
Imports System.Xml
Imports System.Collections


Namespace StopWatchPlus.EvteRia.StopWatchPlus
Public Class dsUpdateCheck
    Public Shared Sub checkForUpdates()
        'isn't hardcoding ugly?
        MsgBox("StopWatch Plus will check for updates.  This may take a moment.")
        Dim textReader As XmlTextReader = Nothing
        Try
            Dim xmlURL As String = "https://www.vendor.example/updates/swpwin.xml"
            Dim downloadURL As String = "https://www.vendor.example/downloads/StopWatchPlusWindows.zip"
            textReader = New XmlTextReader(xmlURL)
            textReader.DtdProcessing = DtdProcessing.Ignore
            ' stack holds the names of open elements so that, after an end tag, text is again
            ' keyed by the enclosing element; dict maps each element name to its text.
            Dim stack As New ArrayList
            Dim dict As New Hashtable
            Dim currentKey As String
            While textReader.Read
                Select Case textReader.NodeType
                    Case XmlNodeType.Element
                        currentKey = textReader.Name
                        stack.Add(currentKey)
                        ' Steps past the element's attributes without reading them.
                        Do
                        Loop While textReader.MoveToNextAttribute
                    Case XmlNodeType.Text
                        If currentKey IsNot Nothing Then
                            ' Hashtable.Add throws on a key already present, so an element name
                            ' carrying text twice ends in the Catch branch.
                            dict.Add(currentKey, textReader.Value)
                        End If

                    Case XmlNodeType.EndElement
                        stack.RemoveAt(stack.Count - 1)
                        If stack.Count > 0 Then
                            currentKey = CType(stack.Item(stack.Count - 1), String)
                        Else
                            currentKey = Nothing
                        End If
                End Select
            End While
            textReader.Close()
            Dim newVersionNumber As String = dict("versionString")
            ' A feed without buildNumber yields Nothing here, which fails conversion and is
            ' reported as an error.
            Dim newBuildNumber As Integer = XmlConvert.ToInt32(dict("buildNumber"))
            If newBuildNumber > dsStopWatchApp.buildNumber Then
                If MsgBox("There is a new version of StopWatch Plus (" & newVersionNumber & ") available.  Would you like to download it now?", MsgBoxStyle.YesNo, "Update Found") = MsgBoxResult.Yes Then
                    'download using default brower
                    dsFileUtil.openURL(downloadURL)
                End If
            Else
                'up to date
                MsgBox("This version of StopWatch Plus (" & dsStopWatchApp.versionNumberString & " - build " & dsStopWatchApp.buildNumber & " ) is up to date.")
            End If
        Catch ex As System.Exception
            ' Needed because an exception before the normal Close leaves the reader open.
            If textReader IsNot Nothing Then textReader.Close()
            MsgBox("Encountered an error while checking for updates.  The error was: " & ex.Message)
        End Try
    End Sub
End Class
End Namespace
