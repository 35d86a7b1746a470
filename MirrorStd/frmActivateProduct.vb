Imports Microsoft.Win32
Imports System.Text
Imports System.Security.Cryptography
Imports System.Management
Imports Gofer

''' <summary>
''' A Windows dialog that either defers activation or, given the correct activation code, stores a
''' machine-bound hash in the registry and reports success. The caller sets numberOfTimesUsed before
''' the form loads so the load handler can display it, and reads mirrorActivated after the form
''' closes. Activating checks the entered code, builds a machine ID from WMI processor data, hashes
''' the code plus ID with MD5, and writes the hash under HKEY_LOCAL_MACHINE. Each handler passes its
''' exceptions to the shared error handler instead of rethrowing them.
''' </summary>
Public Class frmActivateProduct
    Inherits System.Windows.Forms.Form

    Dim goferTool As New GoferTools
    ''' <summary>
    ''' Must be set before the form loads, because the load handler copies it into lblTimes only
    ''' once.
    ''' </summary>
    Public numberOfTimesUsed As Integer = 0
    ''' <summary>
    ''' Only the successful activation path sets this to True, so the caller can read it after the
    ''' form closes.
    ''' </summary>
    Public mirrorActivated As Boolean = False

    Public Sub New()
        MyBase.New()

        'This call is required by the Windows Form Designer.
        InitializeComponent()

    End Sub

    Private Sub frmActivateProduct_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        Try

            lblTimes.Text = numberOfTimesUsed.ToString

        Catch ex As Exception
            goferTool.HandleError(ex.ToString)
        End Try
    End Sub

    Private Sub btnActivateLater_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnActivateLater.Click
        Try
            mirrorActivated = False

            Me.Close()
        Catch ex As Exception
            goferTool.HandleError(ex.ToString)
        End Try
    End Sub

    Private Sub btnActivateNow_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnActivateNow.Click
        Try
            ' The entered text must equal this string exactly before any machine ID is read.
            Dim ActivCode As String = "hbBasIsnPH8RCa0r"

            If txtActivationCode.Text = ActivCode Then

                'Activation code was correct.

                Dim uniqueID As String = GetUniqueIDForSystem()


                ' An empty ID means no processor instance was found, so the form stays open with
                ' no message and mirrorActivated stays False.
                If uniqueID <> "" Then
                    'uniqueID was successfully obtained.


                    'Concatenate keys.

                    Dim Key As String
                    ' Putting the machine ID after the code makes the stored hash differ between
                    ' processors.
                    Key = ActivCode & uniqueID

                    'Compute hash on keys.

                    Dim md5Provider As New MD5CryptoServiceProvider()
                    ' ASCII encoding turns every non-ASCII character into '?', so such characters
                    ' in the key hash alike.
                    Dim ascEncoding As New ASCIIEncoding()

                    Dim hashBytes() As Byte

                    hashBytes = md5Provider.ComputeHash(ascEncoding.GetBytes(Key))

                    'Insert key into the registry.

                    InsertActivationRKey(hashBytes)

                    mirrorActivated = True
                    MessageBox.Show("Thank you for licencing your installation of Mirror 2005 Standard Edition.", "Activation Successful", MessageBoxButtons.OK, MessageBoxIcon.Information)
                    Me.Close()

                End If
            Else
                MessageBox.Show("The activation key is not valid. Please try again.", "Invalid Activation Key", MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
            End If

        Catch ex As Exception
            goferTool.HandleError(ex.ToString)
        End Try
    End Sub

    Private Sub lnkPurchase_LinkClicked(ByVal sender As System.Object, ByVal e As System.Windows.Forms.LinkLabelLinkClickedEventArgs) Handles lnkPurchase.LinkClicked
        Try
            Dim strUrl As String

            strUrl = "http://www.wellaren.com/products/mirror.html"

            ' A failure to open the browser is swallowed here and never reaches the error handler.
            Try
                System.Diagnostics.Process.Start(strUrl)
            Catch ex As Exception
            End Try

        Catch ex As Exception
            goferTool.HandleError(ex.ToString)
        End Try
    End Sub

    Private Function InsertActivationRKey(ByVal theKey As Byte()) As Boolean
        Try
            Dim software As RegistryKey
            ' Needs write access to HKEY_LOCAL_MACHINE\Software; if access is refused, the
            ' exception goes to the error handler and the function returns False.
            Dim regRoot As RegistryKey = Registry.LocalMachine.OpenSubKey("Software", True)
            ' CreateSubKey opens the key if it already exists, so a repeated activation reuses it;
            ' the handle is closed at once and the key is reopened for writing below.
            regRoot.CreateSubKey("wellaren").Close()

            software = Registry.LocalMachine.OpenSubKey("Software\wellaren", True)

            Dim windHondRoot As RegistryKey = software.CreateSubKey("windhond")

            ' Stored as a binary value of the 16 MD5 bytes, and a later activation overwrites it.
            windHondRoot.SetValue("windhond0", theKey)
            windHondRoot.Close()


            Return True
        Catch ex As Exception
            goferTool.HandleError(ex.ToString)
            Return False
        End Try

    End Function

    ''' <summary>
    ''' The ID is the property name, a fixed separator and the ProcessorId value of the first
    ''' processor instance that WMI returns.
    ''' </summary>
    Private Function GetUniqueIDForSystem() As String

        Try

            Dim sMAC As String = String.Empty
            Dim procWmi As System.Management.ManagementClass
            Dim pobjs As System.Management.ManagementObjectCollection
            Dim strUniqueID As String = String.Empty

            procWmi = New System.Management.ManagementClass("Win32_Processor")
            pobjs = procWmi.GetInstances

            For Each pobj As System.Management.ManagementObject In pobjs
                ' sMAC is empty only on the first pass, and that pass returns, so later processors
                ' are never read.
                If sMAC = String.Empty Then

                    sMAC = pobj.Properties("ProcessorId").Name
                    Dim sCPUID As String = CStr(pobj.Properties("ProcessorId").Value)

                    Return sMAC + "92jd9" + sCPUID
                End If
            Next

            ' Reached only when WMI returns no processor instances.
            Return ""

        Catch ex As Exception
            ' The function then returns Nothing, which the caller's comparison with "" treats as
            ' empty.
            goferTool.HandleError(ex.ToString)
        End Try

    End Function

End Class
