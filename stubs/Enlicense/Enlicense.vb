' Stand-in for the licensing library NewTab.Security.Enlicense (trial mode, days left, hardware id,
' key registration), written from the calls in frmPKMMain.5.vb and frmDummy.vb.
' The licence check stays in force: this machine is never registered, its trial is over with no
' days left, and no key is accepted.
Imports System.Net.NetworkInformation
Imports System.Security.Cryptography
Imports System.Text

Namespace NewTab.Security.Enlicense

    ''' <summary>
    ''' State of one licence mode, filled in by Enlicense.GetModeInformation.
    ''' </summary>
    Public Class ExModeInformation
        Public isRegistered As Boolean
        Public isModeExpired As Boolean
    End Class

    Public NotInheritable Class Enlicense

        Private Sub New()
        End Sub

        ''' <summary>
        ''' Fills Info for the given mode and returns True when the information could be read.
        ''' No registration is ever stored, so the mode reads as not registered and expired.
        ''' </summary>
        Public Shared Function GetModeInformation(ByVal Mode As Integer, ByRef Info As ExModeInformation) As Boolean
            If Info Is Nothing Then Info = New ExModeInformation
            Info.isRegistered = False
            Info.isModeExpired = True
            Return True
        End Function

        ''' <summary>
        ''' Days left in the trial of the given mode: the trial is over.
        ''' </summary>
        Public Shared Function GetDaysLeft(ByVal Mode As Integer) As Integer
            Return 0
        End Function

        ''' <summary>
        ''' Identifies this machine: SHA-256 of the machine name and the MAC addresses of its
        ''' network adapters, given as five groups of four hex digits.
        ''' </summary>
        Public Shared Function GetHardwareID() As String
            Dim source As New StringBuilder(Environment.MachineName.ToUpperInvariant())
            Dim macs As New List(Of String)
            Try
                For Each nic As NetworkInterface In NetworkInterface.GetAllNetworkInterfaces()
                    If nic.NetworkInterfaceType = NetworkInterfaceType.Loopback Then Continue For
                    Dim mac As String = nic.GetPhysicalAddress().ToString()
                    If mac <> "" AndAlso mac.Trim("0"c) <> "" Then macs.Add(mac)
                Next
            Catch ex As NetworkInformationException
            End Try
            macs.Sort(StringComparer.Ordinal)
            For Each mac As String In macs
                source.Append("|").Append(mac)
            Next

            Dim hash() As Byte
            Using sha As SHA256 = SHA256.Create()
                hash = sha.ComputeHash(Encoding.UTF8.GetBytes(source.ToString()))
            End Using
            Dim hex As String = BitConverter.ToString(hash, 0, 10).Replace("-", "")
            Dim groups As New List(Of String)
            For i As Integer = 0 To hex.Length - 1 Step 4
                groups.Add(hex.Substring(i, 4))
            Next
            Return String.Join("-", groups)
        End Function

        ''' <summary>
        ''' Registers a key for this machine. No key is accepted.
        ''' </summary>
        Public Shared Function RegisterKey(ByVal Key As String, ByVal PurchaseCode As String) As Boolean
            Return False
        End Function

    End Class

End Namespace
