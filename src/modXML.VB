Imports System.Environment
Imports System.IO
Imports System.Windows.Forms.Form
Imports System.Xml.Schema
Imports System.Xml.Serialization


Module modXML

    Private Function SaveObjectToXML(Of T) _
     (ByVal obj As Object) As Boolean
        Dim Writer As New StreamWriter(modVAR.sV.MEDREC_LANG.XMLfileFullPath)
        Dim xs As XmlSerializer = Nothing
        Try
            xs = New XmlSerializer(GetType(T))
            xs.Serialize(Writer, obj)
        Catch ex As Exception
            MessageBox.Show(ex.Message & vbNewLine & vbNewLine & "[" & ex.Source & "/" & ex.TargetSite.Name & "]", System.Reflection.MethodInfo.GetCurrentMethod().DeclaringType.Name & "." & System.Reflection.MethodInfo.GetCurrentMethod().Name, MessageBoxButtons.OK, MessageBoxIcon.Error)
            Return False
        End Try

        Writer.Flush()
        Writer.Close()

        Return True
    End Function

    Private Function LoadObjectFromXML(Of T)() As T
        Dim Reader As New StreamReader(modVAR.sV.MEDREC_LANG.XMLfileFullPath)
        Dim xs As XmlSerializer = Nothing
        Dim result As T
        Try
            xs = New XmlSerializer(GetType(T))
            result = CType(xs.Deserialize(Reader), T)
        Catch ex As Exception
            MessageBox.Show(ex.Message & vbNewLine & vbNewLine & "[" & ex.Source & "/" & ex.TargetSite.Name & "]", System.Reflection.MethodInfo.GetCurrentMethod().DeclaringType.Name & "." & System.Reflection.MethodInfo.GetCurrentMethod().Name, MessageBoxButtons.OK, MessageBoxIcon.Error)
            Return Nothing
        End Try

        Reader.Close()
        Return result
    End Function

    Public Function pLoadXML_File() As Boolean
        Dim objFILEINFO As New FileInfo(modVAR.sV.MEDREC_LANG.XMLfileFullPath)

        Try
            If objFILEINFO.Exists = True Then
                modVAR.sV.MEDREC_LANG.objNLWORDS = Nothing
                modVAR.sV.MEDREC_LANG.objNLWORDS = LoadObjectFromXML(Of List(Of clsLANGXMLtype))()
                If modVAR.sV.MEDREC_LANG.objNLWORDS.Count > 0 Then
                    Return True
                Else
                    Return False
                End If
            Else
                Return False
            End If
        Catch ex As Exception
            MessageBox.Show(ex.Message & vbNewLine & vbNewLine & "[" & ex.Source & "/" & ex.TargetSite.Name & "]", System.Reflection.MethodInfo.GetCurrentMethod().DeclaringType.Name & "." & System.Reflection.MethodInfo.GetCurrentMethod().Name, MessageBoxButtons.OK, MessageBoxIcon.Error)
            Return False
        End Try

    End Function

End Module
