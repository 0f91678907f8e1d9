Imports System.IO
Imports System.Text.RegularExpressions

''' <summary>
''' One contact as a vCard 3.0 (.vcf) file. A multi-line address is written both as the street
''' part of ADR and as LABEL; reading prefers LABEL, so WriteCVF then ReadCVF gives the same lines.
''' </summary>
Public Class clsVCard
    Public Name, Address, JobTitle, Organization, Phone, Email As String

    Sub New()
    End Sub

    ''' <summary>
    ''' Writes the card in UTF-8 and returns True, or shows the error and returns False.
    ''' </summary>
    Public Function WriteCVF(ByVal path As String) As Boolean
        Try
            File.WriteAllText(path, "BEGIN:VCARD" & vbCrLf & "VERSION:3.0" & vbCrLf &
                              "N:" & pESC(Name) & ";;;;" & vbCrLf &
                              "FN:" & pESC(Name) & vbCrLf &
                              "ORG:" & pESC(Organization) & vbCrLf &
                              "TITLE:" & pESC(JobTitle) & vbCrLf &
                              "ADR;TYPE=WORK:;;" & pESC(Address) & ";;;;" & vbCrLf &
                              "LABEL;TYPE=WORK:" & pESC(Address) & vbCrLf &
                              "TEL;TYPE=WORK,VOICE:" & pESC(Phone) & vbCrLf &
                              "EMAIL;TYPE=INTERNET:" & pESC(Email) & vbCrLf &
                              "END:VCARD" & vbCrLf)
            Return True
        Catch ex As Exception
            MessageBox.Show(ex.Message & vbCrLf & vbCrLf & "[" & ex.Source & "/" & ex.TargetSite.Name & "]", Reflection.MethodBase.GetCurrentMethod().DeclaringType.Name & "." & Reflection.MethodBase.GetCurrentMethod().Name, MessageBoxButtons.OK, MessageBoxIcon.Error)
            Return False
        End Try
    End Function

    ''' <summary>
    ''' Reads the first card of a vCard 2.1 or 3.0 file (folded lines joined, escapes undone). Only
    ''' the first TEL and EMAIL are taken. Returns True when the card has a name.
    ''' </summary>
    Public Function ReadCVF(ByVal path As String) As Boolean
        Dim sNAME, sPARTS() As String, mLINE As Match
        Try
            For Each sLINE As String In Regex.Replace(File.ReadAllText(path), "\r?\n[ \t]", "").Split({vbCrLf, vbLf}, StringSplitOptions.RemoveEmptyEntries)
                ' [group.]NAME[;params]:value
                mLINE = Regex.Match(sLINE, "^(?:[\w-]+\.)?([\w-]+)[^:]*:(.*)$")
                If Not mLINE.Success Then Continue For
                sNAME = mLINE.Groups(1).Value.ToUpper
                If sNAME = "END" Then Exit For
                ' Components are split on ";" that is not escaped, then unescaped.
                sPARTS = Regex.Split(mLINE.Groups(2).Value, "(?<=(?<!\\)(?:\\\\)*);").Select(Function(s) Regex.Replace(s, "\\(.)", Function(m) If(m.Groups(1).Value.ToLower = "n", vbCrLf, m.Groups(1).Value))).ToArray
                Select Case sNAME
                    Case "FN" : Name = String.Join(";", sPARTS)
                    Case "N" : If String.IsNullOrEmpty(Name) Then Name = String.Join(" ", sPARTS.Skip(1).Take(2).Concat(sPARTS.Take(1)).Where(Function(s) s.Length > 0))
                    Case "ORG" : Organization = String.Join(", ", sPARTS.Where(Function(s) s.Length > 0))
                    Case "TITLE" : JobTitle = String.Join(";", sPARTS)
                    Case "LABEL" : Address = String.Join(";", sPARTS)
                    Case "ADR" : If String.IsNullOrEmpty(Address) Then Address = String.Join(vbCrLf, sPARTS.Where(Function(s) s.Length > 0))
                    Case "TEL" : If String.IsNullOrEmpty(Phone) Then Phone = String.Join(";", sPARTS)
                    Case "EMAIL" : If String.IsNullOrEmpty(Email) Then Email = String.Join(";", sPARTS)
                End Select
            Next
            Return Not String.IsNullOrEmpty(Name)
        Catch ex As Exception
            MessageBox.Show(ex.Message & vbCrLf & vbCrLf & "[" & ex.Source & "/" & ex.TargetSite.Name & "]", Reflection.MethodBase.GetCurrentMethod().DeclaringType.Name & "." & Reflection.MethodBase.GetCurrentMethod().Name, MessageBoxButtons.OK, MessageBoxIcon.Error)
            Return False
        End Try
    End Function

    ''' <summary>
    ''' vCard text escapes: backslash, comma, semicolon and line breaks.
    ''' </summary>
    Private Function pESC(ByVal sTEXT As String) As String
        If sTEXT Is Nothing Then Return String.Empty
        Return Regex.Replace(sTEXT.Replace("\", "\\").Replace(",", "\,").Replace(";", "\;"), "\r\n|\r|\n", "\n")
    End Function
End Class
