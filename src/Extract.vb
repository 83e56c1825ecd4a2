Option Compare Text

Imports System.IO

Module Extract

    Dim extractedFileName As String
    Dim extractionArray() As Byte
    Dim breakStop As String = "$#&)*@&(#^*"
    Dim breakStart As String = "&)($#^@*#^("

    Dim breakStartByteArray(breakStart.Length) As Byte
    Dim breakStopByteArray(breakStop.Length) As Byte

    Dim temp As Integer = 0
    Dim hiddenExists As Boolean = False
    Dim tempPath As String = My.Computer.FileSystem.SpecialDirectories.Temp & "\DeEggerEmbedder\"

    Public Function extractFile(ByVal hostFileInfo As System.IO.FileInfo, Optional ByVal isQuickMode As Boolean = False) As String
        Dim aContents() As Byte

        Try
            'Read the bytes of the chosen file
            extractionArray = My.Computer.FileSystem.ReadAllBytes(hostFileInfo.FullName)

            MainForm.eWriteLog(1, "Host File Selected: ", True, False)
            MainForm.eWriteLog(2, hostFileInfo.Name, False, True)

            'Translate the break tags into bytes
            breakTranslator()

            aContents = isolateHiddenBytes(findStartTag(), findEndTag())
            hiddenFileExists(aContents)

            decryptContents(aContents)

            If getExtension(temp) = ".1" Then
                cabExtract(aContents)
                Return Nothing
            End If

            setDialog(hostFileInfo, getExtension(temp))

            If hiddenExists Then

                If isQuickMode = True Then
                    Return quickWrite(hostFileInfo, aContents)
                Else
                    showDialog(aContents)
                    If My.Settings.vacateHost Then
                        reWriteEmptyFile(findStartTag(), extractionArray, hostFileInfo)
                    End If
                End If

            End If

        Catch ex As Exception
            MainForm.printException(ex, 1)
        End Try
        Return Nothing
    End Function


    Private Function quickWrite(ByVal hostFileInfo As System.IO.FileInfo, ByVal extractedBytesArray() As Byte) As String
        Dim tempName As String

        If My.Settings.quickWritePath = Nothing Then
            tempName = hostFileInfo.FullName.Replace(hostFileInfo.Extension, "") + " - extracted"
        Else
            tempName = My.Settings.quickWritePath & "\" & hostFileInfo.Name.Replace(hostFileInfo.Extension, "") + " - extracted"
        End If

        If My.Computer.FileSystem.FileExists(tempName & getExtension(temp)) Then
            'There is a file at tempName. Time increment until true.
            Dim i As Integer = 1
            While My.Computer.FileSystem.FileExists(((tempName & " (" & i) & ")") & getExtension(temp))
                'File already exists but check if i+1 also exists.
                i += 1
            End While
            'Found a match, apply to tempName
            tempName = tempName & " (" & i & ")"
        End If

        tempName = tempName & getExtension(temp)
        My.Computer.FileSystem.WriteAllBytes(tempName, extractedBytesArray, False)

        MainForm.eWriteLog(1, "Successfully Extracted File: ", True, False)
        MainForm.eWriteLog(2, tempName, False, True)

        If My.Settings.vacateHost Then
            reWriteEmptyFile(findStartTag(), extractionArray, hostFileInfo)
        End If

        MainForm.insertSpacer(1)

        Return tempName
    End Function

    Private Sub breakTranslator()
        'Translate the start and stop tags to bytes. Assign them to an array for storage.
        Dim i As Integer = 0
        While i < breakStart.Length And i < breakStop.Length
            breakStartByteArray(i) = CByte(Asc(breakStart(i)))
            breakStopByteArray(i) = CByte(Asc(breakStop(i)))
            i += 1
        End While
    End Sub
    Private Function findStartTag() As Integer
        'Find the location of the start tag and return the index immediately after it
        Dim aCounter As Integer = 0
        Dim bCounter As Integer = 0

        Do While aCounter < extractionArray.Length And bCounter < breakStartByteArray.Length - 1
            If extractionArray(aCounter) = breakStartByteArray(bCounter) Then
                If extractionArray(aCounter + 1) = breakStartByteArray(bCounter + 1) Then
                    'If the first character matches and the second character matches then step to the next character (tags are 12 bytes)
                    aCounter += 1 : bCounter += 1
                Else
                    'Characters do not match so go to next character.
                    aCounter += 1 : bCounter = 0
                End If
            Else
                'Characters do not match so go to next character.
                aCounter += 1 : bCounter = 0
            End If
        Loop
        Return aCounter + 1
    End Function
    Private Function findEndTag() As Integer
        'Find the location of the end tag and return the index where it begins
        Dim aCounter As Integer = 0
        Dim bCounter As Integer = 0

        Do While aCounter < extractionArray.Length And bCounter < breakStopByteArray.Length - 1
            If extractionArray(aCounter) = breakStopByteArray(bCounter) Then
                If extractionArray(aCounter + 1) = breakStopByteArray(bCounter + 1) Then
                    'If the first character matches and the second character matches then step to the next character (tags are 12 bytes)
                    aCounter += 1 : bCounter += 1
                Else
                    'Characters do not match so go to next character.
                    aCounter += 1 : bCounter = 0
                End If
            Else
                'Characters do not match so go to next character.
                aCounter += 1 : bCounter = 0
            End If
        Loop
        Return aCounter - bCounter
    End Function

    Private Sub hiddenFileExists(ByRef extractedBytesArray() As Byte)
        If extractedBytesArray.Length = 0 Then
            hiddenExists = False

            MainForm.eWriteLog(1, "ERROR: No hidden file was detected.", True, True)
            MainForm.insertSpacer(1)

            MsgBox("ERROR: No hidden file was detected.", MsgBoxStyle.Critical, "ERROR: No hidden file was detected.")
        Else
            hiddenExists = True
            Array.Resize(extractedBytesArray, extractedBytesArray.Length - 1)

            MainForm.eWriteLog(1, "Target Code Isolated.", True, True)
        End If
    End Sub

    'This function isolates the extracted file 
    Private Function isolateHiddenBytes(ByVal startIndex As Integer, ByVal stopIndex As Integer) As Byte()
        'Initialise an array of the length of the extracted segment
        Dim aTemp(stopIndex - startIndex) As Byte
        Dim aCounter As Integer = 0
        Dim aCopy As Integer = startIndex

        While aCopy < stopIndex
            aTemp(aCounter) = extractionArray(aCopy)
            aCounter += 1
            aCopy += 1
        End While

        temp = aCopy

        Return aTemp
    End Function
    Private Function getExtension(ByVal j As Integer)
        Dim extensionArray(extractionArray.Length - j) As Byte
        Dim extensionCounter As Integer = 0

        j += breakStop.Length + 1

        While j < extractionArray.Length
            extensionArray(extensionCounter) = extractionArray(j)
            extensionCounter += 1
            j += 1
        End While

        Return decryptExtension(extensionArray)
    End Function

    Private Function decryptExtension(ByVal extractedExtensionArray() As Byte) As String
        Dim aArray As New Collections.BitArray(extractedExtensionArray)
        Dim extractedExtension As String = ""
        Dim invalidChars() As Char = Path.GetInvalidFileNameChars()
        Dim i As Integer = 0

        aArray.Not()

        aArray.CopyTo(extractedExtensionArray, 0)
        While i < extractedExtensionArray.Length
            If Not (extractedExtensionArray(i) = 0) And Not (extractedExtensionArray(i) = 255) And Array.IndexOf(invalidChars, ChrW(extractedExtensionArray(i))) < 0 Then
                extractedExtension = extractedExtension & ChrW(extractedExtensionArray(i))
            End If
            i += 1
        End While

        Return extractedExtension
    End Function
    Private Sub cabExtract(ByRef extractedBytesArray() As Byte)
        Try
            My.Computer.FileSystem.CreateDirectory(tempPath)
            My.Computer.FileSystem.CreateDirectory(tempPath & "ExtractedFiles\")

            MainForm.folderBrowserDialog1.Description = "Select a directory to save your files:"
            If MainForm.folderBrowserDialog1.ShowDialog = Windows.Forms.DialogResult.OK Then

                My.Computer.FileSystem.WriteAllBytes(tempPath & "temp.1", extractedBytesArray, False)
                MainForm.eWriteLog(1, "Extracting Files...", True, True)

                'EXTRACT
                Dim aProcess As New Process
                Dim aProcStartInfo As New ProcessStartInfo
                Dim pOutput As String = "" 'This will capture redirected process streams for logging
                aProcStartInfo.FileName = "cmd.exe"
                aProcStartInfo.RedirectStandardInput = True
                aProcStartInfo.RedirectStandardOutput = True
                aProcStartInfo.UseShellExecute = False
                aProcStartInfo.CreateNoWindow = False
                aProcess.StartInfo = aProcStartInfo

                aProcess.Start()
                Dim aStreamReader As System.IO.StreamReader = aProcess.StandardOutput
                Dim aStreamWriter As System.IO.StreamWriter = aProcess.StandardInput

                aStreamWriter.WriteLine("cd " & Chr(34) & Application.StartupPath & "") 'Sets the working directory to the application startup path. extract.exe can then be called.
                aStreamWriter.WriteLine("extract.exe " & Chr(34) & tempPath & "temp.1" & Chr(34) & " /E /Y /L " & Chr(34) & tempPath & "ExtractedFiles\") 'Extracts temp.1 into tempPath\ExtractedFiles
                aStreamWriter.WriteLine("xcopy " & Chr(34) & tempPath & "ExtractedFiles\*.*" & Chr(34) & " " & Chr(34) & MainForm.folderBrowserDialog1.SelectedPath & Chr(34)) 'MERGES
                aStreamWriter.WriteLine("exit") 'Exits the cmd.exe process
                pOutput = aStreamReader.ReadToEnd() 'The final command will force the reader to hang until the process is exited.

                If InStr(pOutput, "ERROR:", vbTextCompare) Then
                    MainForm.eWriteLog(1, "ERROR: " & pOutput, True, True)
                    MainForm.insertSpacer(1)
                    MsgBox("An error has occured. See the log for more details.", MsgBoxStyle.OkOnly, "ERROR: File Error")
                Else
                    MainForm.eWriteLog(1, "Files Extracted Successfully: ", True, False)

                    For Each file In My.Computer.FileSystem.GetFiles(tempPath & "ExtractedFiles")
                        MainForm.eWriteLog(2, My.Computer.FileSystem.GetFileInfo(file.ToString).Name, False, False)
                    Next
                End If

                aStreamWriter.Close()
                aStreamReader.Close()

                MainForm.insertSpacer(1)
            End If

            My.Computer.FileSystem.DeleteDirectory(tempPath, FileIO.DeleteDirectoryOption.DeleteAllContents)
        Catch ex As Exception
            MainForm.printException(ex, 1)
            Throw New System.ApplicationException("Exception Occured")
        End Try
    End Sub
    Private Sub decryptContents(ByRef extractedBytesArray() As Byte)
        Dim aArray As New Collections.BitArray(extractedBytesArray)

        aArray.Not()

        aArray.CopyTo(extractedBytesArray, 0)
    End Sub
    Private Sub setDialog(ByVal hostFileInfo As FileInfo, ByVal extractedExtension As String)
        'This sets the file dialog with the pre-determined strings
        MainForm.extractFileDialog.Title = "Save Extracted File As..."
        MainForm.extractFileDialog.FileName = hostFileInfo.Name.Replace(hostFileInfo.Extension, "") + " - extracted"

        MainForm.extractFileDialog.Filter = "Detected Extension (*" & extractedExtension & ")|*" & extractedExtension & _
            "|All Files (*.*)|*.*"
        MainForm.extractFileDialog.AddExtension = True
    End Sub
    Private Sub showDialog(ByVal extractedBytesArray() As Byte)
        If MainForm.extractFileDialog.ShowDialog = Windows.Forms.DialogResult.OK Then
            extractedFileName = MainForm.extractFileDialog.FileName

            My.Computer.FileSystem.WriteAllBytes(extractedFileName, extractedBytesArray, False)
            writeLog()
        Else
            MainForm.eWriteLog(1, "Operation cancelled by the user.", True, True)
            MainForm.insertSpacer(1)
        End If
    End Sub
    Private Sub writeLog()
        MainForm.eWriteLog(1, "Extraction Successful!", True, True)
        MainForm.eWriteLog(1, "Extracted File: ", False, False)
        MainForm.eWriteLog(2, My.Computer.FileSystem.GetFileInfo(extractedFileName).Name, False, True)

        MainForm.insertSpacer(1)
    End Sub
    'Vacate Hosting File module:
    Private Sub reWriteEmptyFile(ByVal length As Integer, ByVal hostFileByteArray() As Byte, ByVal hostFileInfo As System.IO.FileInfo)
        'Find the first tag location to know the length of the original file. Then cut the byte array based on the original clean length
        ' and rewrites the original file without the hidden files attached.
        Dim tempName As String = hostFileInfo.Name

        Array.Resize(hostFileByteArray, length - 12)

        tempName = hostFileInfo.Name.Replace(hostFileInfo.Extension, "") & " - empty"
        tempName = hostFileInfo.DirectoryName & "\" & tempName & hostFileInfo.Extension
        My.Computer.FileSystem.WriteAllBytes(tempName, hostFileByteArray, False)

        setFileAttributes(hostFileInfo.FullName, tempName)
        My.Computer.FileSystem.GetFileInfo(tempName).IsReadOnly = False

    End Sub
    Private Sub setFileAttributes(ByVal source As String, ByVal dest As String)
        'Give the rewritten file the attributes of its host
        File.SetAttributes(dest, File.GetAttributes(source))
    End Sub

End Module
