' Runs three separate jobs on the main form: a timer-driven popup that slides in at the
' bottom-right of the primary screen and then slides out, an activation and trial-use check kept
' in the registry, and a comparer for sorting list view columns. Each popup tick calls
' DisplayInfoPopup, which advances the form's infoPopupStep until it hands off to HideInfoPopup.
' HideInfoPopupNow ends the popup at once. Activation hashes a processor-based machine ID and
' compares it with a stored hash. The use count is stored only as a hash, so reading it means
' hashing every candidate count until one matches.
Option Strict On
Imports Gofer
Imports Microsoft.VisualBasic.ControlChars
Imports MirrorCompress
Imports System.Management
Imports Microsoft.Win32
Imports System.Runtime.InteropServices
Imports System.Security.Cryptography


Partial Public Class frmMain
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Fields are laid out sequentially in declared order so the class can be marshaled as the
    ''' Win32 ShellExecuteEx parameter block, whose cbSize member must hold the block's marshaled
    ''' size before the call.
    ''' </summary>
    <StructLayout(LayoutKind.Sequential)> Public Class SHELLEXECUTEINFO
        Public cbSize As Integer
        Public fMask As Integer
        Public hwnd As Integer
        Public lpVerb As String
        Public lpFile As String
        Public lpParameters As String
        Public lpDirectory As String
        Public nShow As Integer
        Public hInstApp As Integer
        Public lpIDList As Integer
        Public lpClass As String
        Public hkeyClass As Integer
        Public dwHotKey As Integer
        Public hIcon As Integer
        Public hProcess As Integer
    End Class

    ''' <summary>
    ''' Timer tick handler for the popup. The dialog and timer are form fields, so once either has
    ''' been released, later ticks do nothing.
    ''' </summary>
    Private Sub DisplayInfoPopup(ByVal sender As Object, ByVal e As EventArgs)
        Try
            If Not infoDlg Is Nothing Then
                If Not infoPopupTimer Is Nothing Then
                    ' Only the first tick sets infoDlgShown and shows the dialog.
                    If infoPopupStep = 0 Then
                        infoDlgShown = True

                        ' Placed at the right edge with its top on the working area's bottom line
                        ' before showing. The positioning step below then moves it in the same
                        ' tick.
                        infoDlg.Location = New System.Drawing.Point((Screen.PrimaryScreen.WorkingArea.Width - infoDlg.Width), Screen.PrimaryScreen.WorkingArea.Height)
                        infoDlg.Show()
                    End If

                    ' One step per 50 ms tick. x moves in steps of a tenth of the width. For a
                    ' 300-pixel-wide popup, steps 0 to 10 slide it in from the right edge in
                    ' 30-pixel steps (about 0.55 s), it then holds about 4 s, and steps 91 to
                    ' 101 slide it out the same way.
                    Dim i As Integer = Math.Min(infoPopupStep, Math.Min(10, 101 - infoPopupStep))
                    ' The y value keeps the dialog's bottom flush with the working area. Only x
                    ' animates. At i = 0, x equals the working area width, so the dialog sits
                    ' fully off the right edge.
                    infoDlg.Location = New System.Drawing.Point(CInt(Screen.PrimaryScreen.WorkingArea.Width - (infoDlg.Width / 10) * i), (Screen.PrimaryScreen.WorkingArea.Height - infoDlg.Height))
                    infoPopupStep += 1

                    ' The tick that runs step 101 raises the counter to 102 and ends the popup.
                    ' Step 101 has already put it back off-screen at i = 0.
                    If infoPopupStep > 101 Then HideInfoPopup()

                End If
            End If
        Catch ex As Exception
            gofer.HandleError(ex.ToString)
        End Try
    End Sub

    ''' <summary>
    ''' Normal end of the popup, reached from the last animation tick. Disposing the timer stops
    ''' further ticks. Clearing infoDlg makes any tick already queued skip its work.
    ''' </summary>
    Private Sub HideInfoPopup()
        Try
            If Not infoDlg Is Nothing Then
                ' The slide-out has run in DisplayInfoPopup's last steps; the timer stops here.
                If Not infoPopupTimer Is Nothing Then infoPopupTimer.Dispose()

                infoDlg.Hide()
                infoDlg.Close()
                infoDlg = Nothing
            End If

        Catch ex As Exception
            gofer.HandleError(ex.ToString)
        Finally
            ' Runs even if closing throws, so infoDlgShown never stays True after a hide attempt.
            infoDlgShown = False
        End Try
    End Sub

    ''' <summary>
    ''' Ends the popup immediately, wherever the slide animation stands, by closing without the
    ''' separate Hide call. It shares the same timer disposal and flag reset as HideInfoPopup.
    ''' </summary>
    Private Sub HideInfoPopupNow()
        Try
            If Not infoDlg Is Nothing Then
                If Not infoPopupTimer Is Nothing Then infoPopupTimer.Dispose()
                infoDlg.Close()
                infoDlg = Nothing
            End If

        Catch ex As Exception
            gofer.HandleError(ex.ToString)
        Finally
            infoDlgShown = False
        End Try
    End Sub

    ''' <summary>
    ''' Returns True only when the MD5 of a fixed key string joined with the machine ID matches the
    ''' byte array stored under windhond0.
    ''' </summary>
    Private Function CheckActivation() As Boolean
        Try
            Dim activationKey As String
            Dim addedKey As String
            Dim encodedActKey As Byte()
            Dim encodedActKeyMD5CompareReg As Byte()
            Dim md5 As New MD5CryptoServiceProvider
            Dim encoding As New System.Text.ASCIIEncoding()
            Dim processId As String
            Dim allMatch As Boolean
            Dim idx As Integer

            ' An empty ID means no processor instance was found, so activation fails.
            processId = GetUniqueIDForSystem()

            If processId <> "" Then

                activationKey = "hbBasIsnPH8RCa0r"
                addedKey = activationKey + processId
                encodedActKey = md5.ComputeHash(encoding.GetBytes(addedKey))

                encodedActKeyMD5CompareReg = GetActivationCodeFromReg()

                ' A missing registry value gives Nothing here, and the result is False.
                If Not encodedActKeyMD5CompareReg Is Nothing And Not encodedActKey Is Nothing Then

                    allMatch = True
                    ' Bytes are compared by index over the stored array's length. One differing
                    ' byte clears allMatch.
                    For idx = 0 To encodedActKeyMD5CompareReg.Length - 1
                        If encodedActKeyMD5CompareReg(idx) <> encodedActKey(idx) Then
                            allMatch = False
                        End If
                    Next

                    If allMatch Then
                        Return True
                    End If
                End If
            End If


            Return False

        Catch ex As Exception
            ' After a handled exception, the function reaches its end without Return and yields
            ' the default False.
            gofer.HandleError(ex.ToString)
        End Try

    End Function

    ''' <summary>
    ''' Treats the trial as expired once the stored count reaches maxNumberOfUses. With a limit of
    ''' 10, a count of 9 gives False and a count of 10 gives True. After a handled exception, the
    ''' result is the default False.
    ''' </summary>
    Private Function CheckTrialExpire() As Boolean
        Try

            Dim numberOfUses As Integer
            numberOfUses = GetNumberOfTimesUsed()
            If numberOfUses < maxNumberOfUses Then
                Return False
            End If

            Return True

        Catch ex As Exception
            gofer.HandleError(ex.ToString)
        End Try

    End Function

    ''' <summary>
    ''' Recovers the use count from the stored MD5 hash by trying each count from 0 to
    ''' maxNumberOfUses inclusive.
    ''' </summary>
    Private Function GetNumberOfTimesUsed() As Integer
        Try

            Dim numberOfUsesBytes() As Byte
            Dim rkey As RegistryKey
            Dim hkey As RegistryKey
            Dim idx As Integer
            Dim passedBytes As Boolean
            Dim md5 As MD5CryptoServiceProvider
            Dim encoding As System.Text.ASCIIEncoding
            Dim currentBytes() As Byte

            rkey = Registry.LocalMachine
            hkey = rkey.OpenSubKey("Software\wellaren\windhond")

            If Not hkey Is Nothing Then
                numberOfUsesBytes = CType(hkey.GetValue("windhond1"), Byte())
                md5 = New MD5CryptoServiceProvider
                encoding = New System.Text.ASCIIEncoding()

                If Not numberOfUsesBytes Is Nothing Then
                    ' For each candidate, the MD5 of its decimal text plus a fixed suffix is
                    ' compared with the stored hash. A stored value written for 3 matches on the
                    ' fourth pass and returns 3.
                    For idx = 0 To maxNumberOfUses
                        currentBytes = md5.ComputeHash(encoding.GetBytes(idx.ToString + "fiejl"))

                        If Not currentBytes Is Nothing Then
                            passedBytes = True
                            For i As Integer = 0 To currentBytes.Length - 1
                                If (currentBytes(i) <> numberOfUsesBytes(i)) Then
                                    passedBytes = False
                                End If
                            Next

                            If passedBytes = True Then
                                Return idx
                            End If
                        End If
                    Next
                End If
            End If
            ' A missing key, a missing value, or no matching candidate all count as 0 uses.
            Return 0

        Catch ex As Exception
            gofer.HandleError(ex.ToString)
        End Try

    End Function

    ''' <summary>
    ''' Writes the count in the same hashed form that GetNumberOfTimesUsed searches for. A count
    ''' above maxNumberOfUses is written but reads back as 0.
    ''' </summary>
    Private Function SetNumberOfTimesUsed(ByVal times As Integer) As Boolean
        Try
            Dim newBytes() As Byte

            Dim md5 As New MD5CryptoServiceProvider
            Dim encoding As New System.Text.ASCIIEncoding()

            newBytes = md5.ComputeHash(encoding.GetBytes(times.ToString + "fiejl"))

            Me.InsertNumberOfUseRKey(newBytes)

            Return True

        Catch ex As Exception
            gofer.HandleError(ex.ToString)
        End Try

    End Function

    ''' <summary>
    ''' Stores the bytes as windhond1 under LocalMachine\Software\wellaren\windhond. Writing to that
    ''' hive needs write access to it. A failure is reported and gives False.
    ''' </summary>
    Private Function InsertNumberOfUseRKey(ByVal theKey As Byte()) As Boolean
        Try
            Dim regKeySoftware As RegistryKey
            Dim instKey As RegistryKey
            Dim windhondKey As RegistryKey

            regKeySoftware = Registry.LocalMachine.OpenSubKey("Software", True)

            ' CreateSubKey opens the key if it already exists. The handle is closed, and the key
            ' is reopened writable so the child key can be created beneath it.
            instKey = regKeySoftware.CreateSubKey("wellaren")
            instKey.Close()

            instKey = Registry.LocalMachine.OpenSubKey("Software\wellaren", True)
            windhondKey = instKey.CreateSubKey("windhond")
            windhondKey.SetValue("windhond1", theKey)

            windhondKey.Close()

            Return True

        Catch ex As Exception
            gofer.HandleError(ex.ToString)
            Return False
        End Try
    End Function

    ''' <summary>
    ''' Reads the stored activation hash from the same key that holds the use count. It returns
    ''' Nothing when the key is absent, the value is absent, or an error is handled.
    ''' </summary>
    Private Function GetActivationCodeFromReg() As Byte()
        Try
            Dim actualActivationBytes() As Byte

            Dim rkey As RegistryKey
            Dim hkey As RegistryKey

            rkey = Registry.LocalMachine
            hkey = rkey.OpenSubKey("Software\wellaren\windhond")

            If Not hkey Is Nothing Then
                actualActivationBytes = CType(hkey.GetValue("windhond0"), Byte())

                Return actualActivationBytes
            End If

            Return Nothing
        Catch ex As Exception
            gofer.HandleError(ex.ToString)
            Return Nothing
        End Try
    End Function

    ''' <summary>
    ''' Builds the machine ID from the first Win32_Processor instance returned by WMI. The result is
    ''' the property's name, a fixed separator, and the ProcessorId value. It returns an empty
    ''' string when WMI reports no processors.
    ''' </summary>
    Private Function GetUniqueIDForSystem() As String
        Try
            Dim uniqueProcessorId As String = String.Empty
            Dim processIds As ManagementClass
            Dim processCollections As ManagementObjectCollection
            Dim strId As String = String.Empty

            processIds = New ManagementClass("Win32_Processor")
            processCollections = processIds.GetInstances()
            For Each processId As ManagementObject In processCollections
                If uniqueProcessorId = String.Empty Then
                    uniqueProcessorId = processId.Properties("ProcessorId").Name
                    strId = CStr(processId.Properties("ProcessorId").Value)
                    Return uniqueProcessorId + "92jd9" + strId
                End If
            Next

            Return ""
        Catch ex As Exception
            gofer.HandleError(ex.ToString)
        End Try

    End Function

End Class

''' <summary>
''' Sorting comparer for a ListView. It reads column 2 as the item type, using the text "Folder",
''' and column 1 as the size text in the form "number unit".
''' </summary>
Friend Class ListViewItemComparer
    Implements IComparer

    Private gofer As New GoferTools
    Private col As Integer

    Public Sub New()
        col = 0
    End Sub
    Public Sub New(ByVal column As Integer)
        col = column
    End Sub
    ''' <summary>
    ''' Any exception, such as a size whose number part is not an integer, falls into the empty
    ''' Catch. The function then returns the default 0, so that pair counts as equal.
    ''' </summary>
    Public Function Compare(ByVal x As Object, ByVal y As Object) As Integer Implements System.Collections.IComparer.Compare
        Try

            ' On the name column, folders sort ahead of all other items and are ordered among
            ' themselves by name. Two non-folders go on to the plain text comparison at the end.
            If col = 0 Then
                If CType(x, ListViewItem).SubItems(2).Text = "Folder" And CType(y, ListViewItem).SubItems(2).Text = "Folder" Then
                    Return [String].Compare(CType(x, ListViewItem).SubItems(col).Text, CType(y, ListViewItem).SubItems(col).Text)
                Else
                    If CType(x, ListViewItem).SubItems(2).Text = "Folder" Then
                        Return -1
                    ElseIf CType(y, ListViewItem).SubItems(2).Text = "Folder" Then
                        Return 1
                    End If
                End If
            End If

            Dim str As String
            Dim strArray() As String
            Dim xSize As Integer
            Dim xUnit As String
            Dim ySize As Integer
            Dim yUnit As String

            ' When either size is blank, the items are compared as plain text instead.
            If col = 1 Then
                If Not CType(x, ListViewItem).SubItems(1).Text = "" And Not CType(y, ListViewItem).SubItems(1).Text = "" Then


                    str = CType(x, ListViewItem).SubItems(1).Text
                    strArray = str.Split(New Char() {" "c})
                    xUnit = strArray(1)
                    xSize = CInt(strArray(0))

                    str = CType(y, ListViewItem).SubItems(1).Text
                    strArray = str.Split(New Char() {" "c})
                    yUnit = strArray(1)
                    ySize = CInt(strArray(0))

                    xUnit = xUnit.Replace(" ", "")
                    yUnit = yUnit.Replace(" ", "")

                    If xUnit = yUnit Then
                        If xSize < ySize Then
                            Return -1 'return whats less
                        ElseIf xSize = ySize Then
                            Return 0
                        ElseIf (xSize > ySize) Then
                            Return 1
                        End If
                    Else
                        ' Different units rank Bytes < KB < MB < GB through the listed pairs.
                        ' Every other pair, including unknown units, returns 1. "5 KB" against "2
                        ' MB" gives -1, and "2 MB" against "5 KB" gives 1.
                        If (xUnit = "Bytes" And yUnit = "KB") Then
                            Return -1
                        ElseIf (xUnit = "Bytes" And yUnit = "MB") Then
                            Return -1
                        ElseIf (xUnit = "Bytes" And yUnit = "GB") Then
                            Return -1
                        ElseIf (xUnit = "KB" And yUnit = "MB") Then
                            Return -1
                        ElseIf (xUnit = "KB" And yUnit = "GB") Then
                            Return -1
                        ElseIf (xUnit = "MB" And yUnit = "GB") Then
                            Return -1
                        Else
                            Return 1
                        End If
                    End If
                End If
            End If


            ' Ordinal culture-aware text comparison of the chosen column serves for all other
            ' columns and every case that falls through above.
            Return [String].Compare(CType(x, ListViewItem).SubItems(col).Text, CType(y, ListViewItem).SubItems(col).Text)
        Catch

        End Try
    End Function

End Class
