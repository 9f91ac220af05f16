' Builds a machine identification string from WMI hardware properties, falling back from the
' baseboard serial to the physical disk serial to the volume serial whenever a value looks like a
' placeholder. GetANo drives the chain: CheckSn rejects short, zero-filled or generic values, the
' chosen source gets a letter tag, an optional BIOS-derived segment is added, and five digits from
' a directory's creation timestamp go in front. Most lookups go through Identifier, which returns
' the first non-empty value reduced to letters and digits, or "Error" on failure. CHash supplies
' an MD5 digest when even the volume serial fails.
Imports System
Imports System.Text
Imports System.Management
Imports System.Security.Cryptography
Imports System.Windows.Forms
Imports System.Text.RegularExpressions
Imports System.IO
Imports Microsoft.Win32

Public Class SerialNo
	''' <summary>
	''' Lowercase fragments that mark a serial as generic; CheckSn matches them against the
	''' lowercased serial.
	''' </summary>
	Public Shared wrongSn() As String = New String() {"tobef", "defau", "nota", "raid", "empty", "volume", "1234567", "system", "serial"}
	Public shared deactSnH82 As List(Of String) = New List(Of String)

	''' <summary>
	''' Prefixes the source tag, e.g. Enc2("XYZ12", "B") gives "BXYZ12".
	''' </summary>
	Public Shared Function Enc2(ByVal sn As String, ByVal t As String) As String
		Return t & sn
	End Function

	''' <summary>
	''' Returns True for an unusable serial: shorter than min, fewer than min characters other than
	''' '0' (e.g. "000123" leaves "123", too short for min 5), or containing any wrongSn fragment.
	''' </summary>
	Public Shared Function CheckSn(sn As String, min As Integer) As Boolean

		If sn.Length < min Or sn.Replace("0", "").ToString.Length < min Then Return True

		For Each ss As String In wrongSn
			If sn.ToLower.IndexOf(ss) > -1 Then Return True
		Next

		Return False
	End Function

	Public Shared Function GetANo(lFile As Object) As String
		Dim sn As String = ""
		' Order of preference is baseboard (tag B), disk drive (tag A), volume (tag C), and last
		' "HC" plus the MD5 of the volume serial.
		sn = GetMSNo()
		If CheckSn(sn, 5) Then
			sn = GetHSNo()
			If CheckSn(sn, 5) Then
				sn = GetCSNo()
				If CheckSn(sn, 3) Then sn = "HC" & CHash(sn) _
				Else sn = Enc2(sn, "C")
			Else : sn = Enc2(sn, "A")
			End If
		Else : sn = Enc2(sn, "B")
		End If
		
		' An empty BIOS serial is found at index 0 of any sn, so it also yields "D0".
		Dim out As String = GetBSNo()
		Dim namF As String = ""
        If sn.IndexOf(out) > -1 Then
            namF = "D0"
        Else If Not CheckSn(out, 5) Then
            ' Length-prefixed BIOS segment: for "DI12345" the length is 7, one digit long, giving
            ' "D17DI12345".
            out = GetBMSNo()
            Dim cou1 As String = out.Count.ToString
            Dim cou2 As String = cou1.Count.ToString
            namF = "D" & cou2 & cou1 & out.ToString
        End If

		' Characters 10 to 14 of the decimal ToBinary value are taken, so that string must be at
		' least 15 characters long.
		return IO.Directory.GetCreationTimeUtc(System.IO.Path.GetDirectoryName(lFile)).ToBinary.ToString.Substring(10,5) & namF & sn
	End Function

	Public Shared Function GetHSNo() As String
		Dim ser As String = String.Empty
		Try

            ' The system drive ID, such as "C:", is the first two characters of the system
            ' folder's root.
            Dim dd As String = System.IO.Path.GetPathRoot(Environment.GetFolderPath(Environment.SpecialFolder.System)).Substring(0, 2)
            Dim disk = New ManagementObject("Win32_LogicalDisk.DeviceID='" & dd & "'")

			' When several drives are related, the last one enumerated supplies the serial; any
			' exception leaves ser empty.
			For Each partition As ManagementObject In disk.GetRelated("Win32_DiskPartition")
				For Each drive As ManagementObject In partition.GetRelated("Win32_DiskDrive")
					ser = drive("SerialNumber").ToString()
				Next
			Next

	
			ser = Text.RegularExpressions.Regex.Replace(ser, "[^0-9a-zA-Z]", "")
		Catch
		End Try
		Return ser
	End Function

	Public Shared Function GetCSNo() As String
		Dim ser As String = String.Empty

		Try
			Dim dd As String = System.IO.Path.GetPathRoot(Environment.GetFolderPath(Environment.SpecialFolder.System)).Substring(0, 2)
			Dim mo As New ManagementObject("Win32_LogicalDisk.DeviceID='" & dd & "'")
			mo.Get()
			' A failed query leaves ser empty, which CheckSn then rejects.
			ser = mo("VolumeSerialNumber").ToString()
			ser = Regex.Replace(ser, "[^0-9a-zA-Z]", "")
		Catch
		End Try

		Return ser
	End Function

	Public Shared Function GetPSNo2() As String

		Dim ser As String = String.Empty

		' Takes only the first processor's ID, and unlike Identifier it does not catch exceptions.
		Dim mc As New ManagementClass("Win32_Processor")
		Dim moc As ManagementObjectCollection = mc.GetInstances()
		For Each mo As ManagementObject In moc
			ser += mo("ProcessorID").ToString()
			Exit For
		Next

		Return ser

	End Function
	
	Public Shared Function GetMSNo() As String
		Return Identifier("Win32_BaseBoard", "SerialNumber")
	End Function

	Public Shared Function GetPSNo() As String
		Return Identifier("Win32_Processor", "ProcessorId")
	End Function

	Public Shared Function GetPSNo4() As String
		Return Identifier("Win32_Processor", "UniqueId")
	End Function

	Public Shared Function GetIDESNo() As String
		Return Identifier("Win32_IDEController", "DeviceID")
	End Function

	Public Shared Function GetUSBSNo() As String
		Return Identifier("Win32_USBController", "DeviceID")
	End Function

	Public Shared Function GetBSNo() As String
		Return Identifier("Win32_BIOS", "SerialNumber")
	End Function

	Public Shared Function GetBMSNo() As String
		Return GetManufactureSc(Identifier("Win32_BIOS", "Manufacturer")) & Identifier("Win32_BIOS", "SerialNumber")
	End Function

	''' <summary>
	''' Reduces a manufacturer name to a short code from its uppercase letters: none gives first and
	''' last characters uppercased, one gives that letter plus the last character, more than two
	''' keeps the first two, so "Dell Inc." becomes "DI" and "hp" becomes "HP".
	''' </summary>
	Public Shared Function GetManufactureSc(ByVal m As String) As String
        Dim r As String = ""
        Dim lc As Integer
        If Not m = "" Then
            r = System.Text.RegularExpressions.Regex.Replace(m, "[^A-Z]", "")
            lc = r.Count
            If lc = 0 Then r = (m(0) & m(m.Count - 1)).ToUpper _
            Else if lc = 1 Then r = r & m(m.Count - 1).ToString.ToUpper _
            Else if lc > 2 Then r = r.Substring(0,2)
		End If
		Return r
	End Function

	Private shared Function Identifier(ByVal wmiClass As String, ByVal wmiProperty As String) As String

		Dim result As String = ""
		Try

			Dim mc As New ManagementObjectSearcher("Select " & wmiProperty & " from " & wmiClass)
			For Each mObj As ManagementObject In mc.Get()
				' Instances with an empty value are skipped; a null property throws here and ends
				' in "Error".
				If mObj(wmiProperty).ToString <> "" Then
					result = CType(mObj(wmiProperty), String)
					Exit For
				End If
			Next

			result = Regex.Replace(result, "[^0-9a-zA-Z]", "")

		Catch ex As Exception
			result = "Error"
		End Try
		Return result
	End Function

	''' <summary>
	''' MD5 over the UTF-8 bytes, written as 32 uppercase hex characters.
	''' </summary>
	Public Shared Function CHash(ByVal s As String) As String
    Using cmd5 As MD5 = MD5.Create()
            Dim bH As Byte() = cmd5.ComputeHash(Encoding.UTF8.GetBytes((s)))
            Dim sb As StringBuilder = New StringBuilder()
        For i As Integer = 0 To bH.Length - 1
            sb.Append(bH(i).ToString("X2"))
        Next

        Return sb.ToString()
        End Using
	End Function

End Class
