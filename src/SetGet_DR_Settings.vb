' Rewrites the VRay DR config in the user's 3ds Max plugcfg folder so the requested nodes are
' flagged 1 and every other listed node 0. Online nodes are learned from "*.rns" files in
' sett.v.exchPath whose names pair an address with a host name around "^", so an entry written in
' either form can be matched. Lines of the form "name flag port" are rewritten in place, other
' lines are kept, and requested nodes not yet listed are appended with the first all-digit port
' found or 20204.
Imports System
Imports System.IO
Imports System.Text.RegularExpressions
Imports System.IO.Directory
Imports System.IO.File
Imports Microsoft.Win32

Public Class SetGet_DR_Settings

	Public Shared Sub vray_dr(ByVal mVer As String, ByVal nodes As List(Of String))

	Dim nodesOnline As List(Of String) = New List(Of String)
	Dim nodesOnline_B As List(Of String) = New List(Of String)

	For Each file In GetFiles(sett.v.exchPath, "*.rns")
		Dim sArr() As String = System.IO.Path.GetFileNameWithoutExtension(file).Split("^".ToCharArray)
		If sArr.Count > 1 Then
			nodesOnline.Add(sArr(0))
			nodesOnline_B.Add(sArr(1).ToLower)
		End If
	Next

	Dim dir As String = Environment.GetFolderPath(Environment.SpecialFolder.LocalApplicationData) & "\Autodesk\3dsMax\" & mVer & " - 64bit\ENU\en-US\plugcfg\"

	Dim path As String = dir & "vray_dr.cfg"

	' A missing folder only produces a message and nothing is written; a missing file is created
	' empty so the append step fills it.
	If Not IO.Directory.Exists(dir) Then
		MsgBox("Can't save VRay DR config file" & vbCrLf & "User plugcfg directory does not exist for 3ds Max " & mVer)
	ElseIf Not System.IO.File.Exists(path) Then
		System.IO.File.WriteAllText(path, "")
	End If

	If System.IO.File.Exists(path) Then

		Dim lns As List(Of String)
		Dim keys As List(Of String)
		Dim key, port As String

		lns = System.IO.File.ReadAllLines(path).ToList
		keys = New List(Of String)
		' keys starts with every requested node lowercased; matched entries are removed, leaving
		' only those to append.
		For Each n As String In nodes : keys.Add(n.ToLower) : Next
		key = ""
		For ind As Integer = 0 To lns.Count - 1

			Dim split As String() = lns.Item(ind).Split(New [Char]() {" "c})

			If split.Count = 3 Then

				' The first line whose third field is all digits supplies the port for appended
				' nodes.
				If key = "" And System.Text.RegularExpressions.Regex.Replace(split(2), "[0-9]", "").Count = 0 Then key = split(2)

				Dim inpn, inpnB As String
				inpn = "" : inpnB = ""

				' Four dot-separated parts made only of digits and dots count as an address, whose
				' host name is looked up; anything else counts as a host name, whose address is
				' looked up.
				If split(0).Split(".").Count = 4 And System.Text.RegularExpressions.Regex.Replace(split(0), "[0-9.]", "").Count = 0 Then
					inpn = split(0)
					If nodesOnline.IndexOf(inpn) > -1 Then inpnB = nodesOnline_B(nodesOnline.IndexOf(inpn))
				Else
					inpnB = split(0).ToLower
					If nodesOnline_B.IndexOf(inpnB) > -1 Then inpn = nodesOnline(nodesOnline_B.IndexOf(inpnB))
				End If

				' A line is enabled when either its address or its host name is among the
				' requested nodes.
				If nodes.IndexOf(inpn) > -1 Then lns(ind) = split(0) & " 1 " & split(2) _
				Else If nodes.IndexOf(inpnB) > -1 Then lns(ind) = split(0) & " 1 " & split(2) _
				Else lns(ind) = split(0) & " 0 " & split(2)

				keys.Remove(inpn) : keys.Remove(inpnB)
			End If
		Next

			If key = "" Then key = "20204"
		For Each dd As String In keys : lns.Add(dd & " 1 " & key) : Next

		' The whole file is replaced with the updated lines.
		IO.File.WriteAllLines(path, lns.ToArray)

	End If

End Sub

End Class
