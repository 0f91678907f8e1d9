' Adds or edits one medicine entry for the selected person: the user picks a medicine from a list
' read from the database, then sets start and end dates, quantity, unit, schedule and comments,
' and OK writes the record. The mode (ADD or EDIT) and the GUIDs involved come from the shared
' sV.MEDICINE_ENTRIES_EVENTS state, set before the form opens. Load authenticates the person and
' fills the header labels and the medicine list. In ADD mode it then fills the default combo
' choices; in EDIT mode it loads the stored record. Selecting a list row copies its GUID into
' lblSELMED.Tag, which OK reads, and OK is enabled only while exactly one row is selected. New or
' changed medicines go through frmMEDICINE_AE via the shared MEDICINE_EVENTS state, after which
' the list is rebuilt.
Option Explicit On
Option Infer Off
Option Strict On

Imports System.Data.SqlServerCe

Public Class frmMEDICINE_ENTRIES_AE

    ''' <summary>
    ''' Rebuilds lstMEDICINE from the person's medicine rows, decrypting each text column, and
    ''' autosizes the columns to fit.
    ''' </summary>
    Private Sub pLOAD_MEDICINE()
    
    Dim bFirst              As Boolean = True
    
    Try
      
      dbMedicine_GetAll(sV.CUR_GUID.SELECTED_PERSON_GUID)
      If sV.DATA.DB_Reader IsNot Nothing Then
        
        Dim lvi       As ListViewItem
        ' Starts with one empty slot; slot 0 staying Nothing is how the code tells that no row has
        ' been read yet.
        Dim lviArray()    As ListViewItem = New ListViewItem(0) {}
        
        With Me.lstMEDICINE
          .Items.Clear()
  
          ' Walks every result set the reader returns; NextResult returning False ends the outer
          ' loop.
          While bFirst
            
            While sV.DATA.DB_Reader.Read()
              
              ' The first row fills slot 0 without growing the array, and each later row adds one
              ' slot first. For example, three rows give bounds 0, 0, 1, 2 across the loop, so the
              ' array ends with three items and no empty slot.
              If lviArray(0) IsNot Nothing Then
                
                ReDim Preserve lviArray(lviArray.GetUpperBound(0) + 1)
                
              End If
              
              lvi = New ListViewItem(New String(Decrypt(sV.DATA.DB_Reader.Item("NAME")).ToArray))
              lvi.Name = "MEDICINE"
              ' The raw GUID value is stored in Tag; other methods compare against it by parsing
              ' Tag.ToString back into a Guid.
              lvi.Tag = sV.DATA.DB_Reader.Item("GUID")
              ' Subitems are added in a fixed order (CONCENTRATION at index 1, MEDTYPE at 2,
              ' MEDCLASS at 3), and lstMEDICINE_SelectedIndexChanged reads them by that index.
              lvi.SubItems.Add(Decrypt(sV.DATA.DB_Reader.Item("CONCENTRATION"))).Name = "CONCENTRATION"
              ' Null MEDTYPE or MEDCLASS values become empty subitems, so every row keeps all four
              ' columns and the subitem indexes stay valid.
              If Not sV.DATA.DB_Reader.Item("MEDTYPE") Is DBNull.Value Then
                
                lvi.SubItems.Add(Decrypt(sV.DATA.DB_Reader.Item("MEDTYPE"))).Name = "MEDTYPE"
                
              Else
                
                lvi.SubItems.Add("").Name = "MEDTYPE"
                
              End If
              If Not sV.DATA.DB_Reader.Item("MEDCLASS") Is DBNull.Value Then
                
                lvi.SubItems.Add(Decrypt(sV.DATA.DB_Reader.Item("MEDCLASS"))).Name = "MEDCLASS"
                
              Else
                
                lvi.SubItems.Add("").Name = "MEDCLASS"
                
              End If
              
              lviArray(lviArray.GetUpperBound(0)) = lvi
              lvi = Nothing
              
            End While
            
            bFirst = sV.DATA.DB_Reader.NextResult()
            
          End While
          
          ' With no rows, slot 0 is still Nothing and nothing is added, so the list stays cleared.
          If lviArray(0) IsNot Nothing Then
            
            .Items.AddRange(lviArray)
            
          End If
          
          lviArray = Nothing
          
          .AutoResizeColumns(ColumnHeaderAutoResizeStyle.ColumnContent)
          
        End With
        
        sV.DATA.DB_Reader.Close()
        sV.DATA.DB_Reader = Nothing
  
      End If
  
    Catch ex As Exception
      
      ' Errors are shown in a message box titled with the form and method name and are not
      ' rethrown, so Load carries on with the next step.
      MessageBox.Show(ex.Message & vbCrLf & vbCrLf & "[" & ex.Source & "/" & ex.TargetSite.Name & "]", Me.Name & "." & System.Reflection.MethodInfo.GetCurrentMethod().Name, MessageBoxButtons.OK, MessageBoxIcon.Error)
      
    End Try
    
  End Sub

  ''' <summary>
  ''' Fills the header labels (topic, entry title, physician, institute) from the parent entry. In
  ''' ADD mode that entry comes from the parent entry GUID; in EDIT mode it comes from the stored
  ''' medicine entry's ENTRY_GUID.
  ''' </summary>
  Private Sub LOAD_TOP_DETAILS()
  
    Dim sTopic_BEGIN       As sTOPIC_TYPE = Nothing
    Dim sENTRY_BEGIN       As sENTRY_TYPE = Nothing
    Dim sPHYSICIAN_BEGIN   As sPHYSICIAN_TYPE = Nothing
    Dim sMEDENTRY_BEGIN    As sMEDICINEENTRY_TYPE
    
    Try
      
      If sV.MEDICINE_ENTRIES_EVENTS.MEDICINEENTRY_EVENT = eEVENT_TYPE.ADD Then
        
        sENTRY_BEGIN = dbEntry(sV.MEDICINE_ENTRIES_EVENTS.MEDICINEENTRY_PARENT_ENTRY_GUID)
        
      ElseIf sV.MEDICINE_ENTRIES_EVENTS.MEDICINEENTRY_EVENT = eEVENT_TYPE.EDIT Then
        
        sMEDENTRY_BEGIN = dbMedicineEntry(sV.MEDICINE_ENTRIES_EVENTS.MEDICINEENTRY_CUR_GUID)
        sENTRY_BEGIN = dbEntry(sMEDENTRY_BEGIN.ENTRY_GUID)
        
      End If
      
      ' Both branches end at the same entry record, and the entry's condition and physician GUIDs
      ' drive the remaining lookups.
      sTopic_BEGIN = dbCondition(sENTRY_BEGIN.CONDITION_GUID)
      Me.lblTOPIC.Text = sTopic_BEGIN.CONDITION_NAME
      sTopic_BEGIN = Nothing
      Me.lblENTRY.Text = sENTRY_BEGIN.TITLE
      sPHYSICIAN_BEGIN = dbPhysician(sENTRY_BEGIN.PHYSICIAN_GUID)
      Me.lblPHYSICIAN.Text = sPHYSICIAN_BEGIN.NAME
      Me.lblMEDINST.Text = sPHYSICIAN_BEGIN.MEDINSTITUTE
      
      sENTRY_BEGIN = Nothing
      sPHYSICIAN_BEGIN = Nothing
      sMEDENTRY_BEGIN = Nothing
        
    Catch ex As Exception
      
      sTopic_BEGIN = Nothing
      sENTRY_BEGIN = Nothing
      sPHYSICIAN_BEGIN = Nothing
      sMEDENTRY_BEGIN = Nothing
      MessageBox.Show(ex.Message & vbCrLf & vbCrLf & "[" & ex.Source & "/" & ex.TargetSite.Name & "]", Me.Name & "." & System.Reflection.MethodInfo.GetCurrentMethod().Name, MessageBoxButtons.OK, MessageBoxIcon.Error)
      
    End Try
    
  End Sub

  ''' <summary>
  ''' Loads the stored medicine entry named by MEDICINEENTRY_CUR_GUID into the controls.
  ''' pLOAD_MEDICINE must run first, because the matching list row is selected here.
  ''' </summary>
  Private Sub pLOAD_MEDICINEENTRY()
    
    Try
      
      Dim sMEDENTRY         As sMEDICINEENTRY_TYPE = dbMedicineEntry(sV.MEDICINE_ENTRIES_EVENTS.MEDICINEENTRY_CUR_GUID)
      Dim iItem             As Integer
      Dim guItemGUID        As Guid
      
      ' Fills in the shared parent GUIDs only when they are still empty, so values the caller
      ' already set are kept. btnOK_Click later uses the parent entry GUID.
      If sV.MEDICINE_ENTRIES_EVENTS.MEDICINEENTRY_PARENT_ENTRY_GUID = Guid.Empty Then
        
        sV.MEDICINE_ENTRIES_EVENTS.MEDICINEENTRY_PARENT_ENTRY_GUID = sMEDENTRY.ENTRY_GUID
        
      End If
      If sV.MEDICINE_ENTRIES_EVENTS.MEDICINEENTRY_PARENT_CONDITION_GUID = Guid.Empty Then
        
        sV.MEDICINE_ENTRIES_EVENTS.MEDICINEENTRY_PARENT_CONDITION_GUID = sMEDENTRY.CONDITION_GUID
        
      End If
      
      Me.dtENTRY.Value = sMEDENTRY.STARTDATE
      Me.dtENTRY_END.Value = sMEDENTRY.ENDDATE
      Me.chkNOENDDATE.Checked = sMEDENTRY.NOENDDATE
      Me.txtQUANT.Text = sMEDENTRY.QUANTITY
      Me.txtCOMMENTS.Text = sMEDENTRY.COMMENTS

      If Me.lstMEDICINE.Items.Count > 0 Then
        
        ' Selecting the matching row raises SelectedIndexChanged, which sets lblSELMED.Tag and
        ' enables OK. If no row matches, OK stays disabled.
        For iItem = 0 To Me.lstMEDICINE.Items.Count - 1
          
          guItemGUID = New Guid(Me.lstMEDICINE.Items(iItem).Tag.ToString)
          If guItemGUID = sMEDENTRY.MEDICINE_GUID Then
            
            Me.lstMEDICINE.Items(iItem).Selected = True
            Exit For
            
          End If
          
        Next iItem
        
      End If

      ' The stored schedule is added before the other choices, so pLOAD_SCHEDULE_ITEMS sees it as
      ' existing and does not add it again. The loop below then finds and selects it.
      Me.cboSCHEDULE.Items.Add(sMEDENTRY.SCHEDULE)
      Call pLOAD_SCHEDULE_ITEMS()
      
      For iItem = 0 To Me.cboSCHEDULE.Items.Count - 1
        
        If Me.cboSCHEDULE.Items(iItem).ToString = sMEDENTRY.SCHEDULE Then
          
          Me.cboSCHEDULE.SelectedIndex = iItem
          Exit For
          
        End If
        
      Next iItem
      
      ' Same pattern as the schedule: the stored unit is added first, then merged with the other
      ' choices and selected.
      Me.cboUNIT.Items.Add(sMEDENTRY.UNIT)
      Call pLOAD_UNIT_ITEMS()
      
      For iItem = 0 To Me.cboUNIT.Items.Count - 1
        
        If Me.cboUNIT.Items(iItem).ToString = sMEDENTRY.UNIT Then
          
          Me.cboUNIT.SelectedIndex = iItem
          Exit For
          
        End If
        
      Next iItem
        
    Catch ex As Exception
      
      MessageBox.Show(ex.Message & vbCrLf & vbCrLf & "[" & ex.Source & "/" & ex.TargetSite.Name & "]", Me.Name & "." & System.Reflection.MethodInfo.GetCurrentMethod().Name, MessageBoxButtons.OK, MessageBoxIcon.Error)
      
    End Try
    
  End Sub

  ''' <summary>
  ''' Enables OK only for exactly one selected medicine; the checks skip setting Enabled when it
  ''' already has the wanted value.
  ''' </summary>
  Private Sub pUPDATE_CONTROLS()
  
    If Me.lstMEDICINE.SelectedItems.Count = 1 Then
      
      If Not Me.btnOK.Enabled Then Me.btnOK.Enabled = True
      
    Else
      
      If Me.btnOK.Enabled Then Me.btnOK.Enabled = False
      
    End If
    
  End Sub

  ''' <summary>
  ''' Merges the person's earlier schedule texts from the database with eight built-in choices,
  ''' adding each text only if no combo item has exactly the same string. The comparison is
  ''' case-sensitive.
  ''' </summary>
  Private Sub pLOAD_SCHEDULE_ITEMS()
    
    Dim sADD(7)         As String
    Dim bExists         As Boolean
    Dim iItem           As Integer
    Dim iIndex          As Integer
    
    Dim alSCHEDULE      As New AutoCompleteStringCollection
    
    alSCHEDULE = dbMedicineEntry_GetAllSchedulesAC(sV.CUR_GUID.SELECTED_PERSON_GUID)
    
    For iItem = 0 To alSCHEDULE.Count - 1
      
      bExists = False
      
      ' Empty stored schedules are skipped so they do not become blank choices.
      If Not String.IsNullOrEmpty(alSCHEDULE(iItem)) Then
        
        For iIndex = 0 To Me.cboSCHEDULE.Items.Count - 1
          
          If (Me.cboSCHEDULE.Items(iIndex).ToString = alSCHEDULE(iItem)) Then
            
            bExists = True
            
          End If
          
        Next iIndex
        
        If Not bExists Then
          
          cboSCHEDULE.Items.Add(alSCHEDULE(iItem))
          
        End If
        
      End If
      
    Next iItem
    
    alSCHEDULE = Nothing
    
    ' Each default passes through pDisplayText, so the duplicate check compares the displayed
    ' text, not the English literal.
    sADD(0) = pDisplayText("Once daily (quaque die - q.d.)", 98)
    sADD(1) = pDisplayText("Once daily (breakfast) (ante meridiem - a.m.)", 99)
    sADD(2) = pDisplayText("Once daily (bed-time) (hora somni - h.s.)", 100)
    sADD(3) = pDisplayText("Once daily (before bed-time) (post meridiem - p.m.)", 165)
    sADD(4) = pDisplayText("Twice daily (bis in die - b.i.d.)", 101)
    sADD(5) = pDisplayText("Three times a day (ter in die - t.i.d.)", 102)
    sADD(6) = pDisplayText("Four times a day (quater in die - q.i.d.)", 103)
    sADD(7) = pDisplayText("If/as/when necessary (ad-hoc)", 104)
    
    For iItem = 0 To sADD.GetUpperBound(0)
      
      bExists = False
      
      For iIndex = 0 To Me.cboSCHEDULE.Items.Count - 1
        
        If Me.cboSCHEDULE.Items(iIndex).ToString = sADD(iItem) Then
          
          bExists = True
          
        End If
        
      Next iIndex
      
      If Not bExists Then
        
        Me.cboSCHEDULE.Items.Add(sADD(iItem))
        
      End If
      
    Next iItem
    
    ' Each default is either already present or gets added, so the combo always has at least one
    ' item and index 0 is valid. In EDIT mode index 0 is the stored schedule added by
    ' pLOAD_MEDICINEENTRY.
    If Me.cboSCHEDULE.Text = "" Then
      
      Me.cboSCHEDULE.SelectedIndex = 0
      
    End If
    
  End Sub

  ''' <summary>
  ''' Same merge as pLOAD_SCHEDULE_ITEMS, applied to units: the person's stored units, then three
  ''' built-in units, with no duplicate strings.
  ''' </summary>
  Private Sub pLOAD_UNIT_ITEMS()
    
    Dim sADD(3 - 1)     As String
    Dim bExists         As Boolean
    Dim iItem           As Integer
    Dim iIndex          As Integer
    
    Dim alUNIT           As New AutoCompleteStringCollection
    
    alUNIT = dbMedicineEntry_GetAllUnitsAC(sV.CUR_GUID.SELECTED_PERSON_GUID)
    
    For iItem = 0 To alUNIT.Count - 1
      
      bExists = False
      
      If Not String.IsNullOrEmpty(alUNIT(iItem)) Then
        
        For iIndex = 0 To Me.cboUNIT.Items.Count - 1
          
          If (Me.cboUNIT.Items(iIndex).ToString = alUNIT(iItem)) Then
            
            bExists = True
            
          End If
          
        Next iIndex
        
        If Not bExists Then
          
          cboUNIT.Items.Add(alUNIT(iItem))
          
        End If
        
      End If
      
    Next iItem
    
    alUNIT = Nothing
    
    sADD(0) = pDisplayText("pill", 139)
    sADD(1) = pDisplayText("tablet", 140)
    sADD(2) = pDisplayText("mL", 141)
    
    For iItem = 0 To sADD.GetUpperBound(0)
      
      bExists = False
      
      For iIndex = 0 To Me.cboUNIT.Items.Count - 1
        
        If Me.cboUNIT.Items(iIndex).ToString = sADD(iItem) Then
          
          bExists = True
          
        End If
        
      Next iIndex
      
      If Not bExists Then
        
        Me.cboUNIT.Items.Add(sADD(iItem))
        
      End If
      
    Next iItem
    
    ' At least one unit is always present after the merge, so selecting index 0 cannot fail.
    If Me.cboUNIT.Text = "" Then
      
      Me.cboUNIT.SelectedIndex = 0
      
    End If
    
  End Sub

  ''' <summary>
  ''' Opens frmMEDICINE_AE in ADD mode. Unless it was cancelled, the list is rebuilt and the row
  ''' whose GUID equals the shared MEDICINE_CUR_GUID is selected.
  ''' </summary>
  Private Sub btnADD_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnADD.Click
    
    Dim sAE              As New frmMEDICINE_AE()
    Dim diaRESULT        As DialogResult
    Dim guBEFORE         As Guid
    Dim iItem            As Integer
    
    Try
      
      sV.MEDICINE_EVENTS.MEDICINE_EVENT = eEVENT_TYPE.ADD
      diaRESULT = sAE.ShowDialog(Me)
      ' The child form is disposed right after ShowDialog returns; only its result and the shared
      ' state are used afterwards.
      If Not sAE.IsDisposed Then sAE.Dispose()
      If diaRESULT <> Windows.Forms.DialogResult.Cancel Then
        
        guBEFORE = sV.MEDICINE_EVENTS.MEDICINE_CUR_GUID
        If guBEFORE.ToString IsNot Nothing Then
          
          ' Rebuilding clears the list and so the selection, which is why the row is reselected
          ' afterwards. Reselecting raises SelectedIndexChanged, which refreshes the labels and
          ' OK.
          pLOAD_MEDICINE()
          Application.DoEvents()
          If Me.lstMEDICINE.Items.Count > 0 Then
            
            For iItem = 0 To Me.lstMEDICINE.Items.Count - 1
              
              Dim guItemGUID As New Guid(Me.lstMEDICINE.Items(iItem).Tag.ToString)
              If guItemGUID = guBEFORE Then
                
                Me.lstMEDICINE.Items(iItem).Selected = True
                
              End If
              
            Next iItem
            
          End If
          
        End If
        
      End If
      
      sAE = Nothing
      
    Catch ex As Exception
      
      MessageBox.Show(ex.Message & vbCrLf & vbCrLf & "[" & ex.Source & "/" & ex.TargetSite.Name & "]", Me.Name & "." & System.Reflection.MethodInfo.GetCurrentMethod().Name, MessageBoxButtons.OK, MessageBoxIcon.Error)
      
    End Try
    
  End Sub

  ''' <summary>
  ''' Opens frmMEDICINE_AE in EDIT mode for the first selected row, then rebuilds the list and
  ''' reselects that medicine.
  ''' </summary>
  Private Sub pCHANGE_MED_DETAILS()
    
    Dim guMEDID               As Guid
    Dim diaRESULT             As DialogResult
    Dim iItem                 As Integer
    Dim sAE                   As New frmMEDICINE_AE
    
    Try
      
      ' If no row is selected, guMEDID stays Guid.Empty and that value is passed to the child
      ' form.
      For iItem = 0 To Me.lstMEDICINE.Items.Count - 1
        
        If Me.lstMEDICINE.Items(iItem).Selected = True Then
          
          guMEDID = New Guid(Me.lstMEDICINE.Items(iItem).Tag.ToString)
          Exit For
          
        End If
        
      Next iItem
      
      sV.MEDICINE_EVENTS.MEDICINE_CUR_GUID = guMEDID
      sV.MEDICINE_EVENTS.MEDICINE_EVENT = eEVENT_TYPE.EDIT
      diaRESULT = sAE.ShowDialog(Me)
      If Not sAE.IsDisposed Then sAE.Dispose()
      
      If diaRESULT <> Windows.Forms.DialogResult.Cancel Then
        
        pLOAD_MEDICINE()
        Application.DoEvents()
        If Me.lstMEDICINE.Items.Count > 0 Then
          
          For iItem = 0 To Me.lstMEDICINE.Items.Count - 1
            
            Dim guItemGUID As New Guid(Me.lstMEDICINE.Items(iItem).Tag.ToString)
            If guItemGUID = guMEDID Then
              
              Me.lstMEDICINE.Items(iItem).Selected = True
              
            End If
            
          Next iItem
          
        End If
        
      End If
      
    Catch ex As Exception
      
      MessageBox.Show(ex.Message & vbCrLf & vbCrLf & "[" & ex.Source & "/" & ex.TargetSite.Name & "]", Me.Name & "." & System.Reflection.MethodInfo.GetCurrentMethod().Name, MessageBoxButtons.OK, MessageBoxIcon.Error)
      
    End Try
    
  End Sub

  ''' <summary>
  ''' Escape closes the form. For a modal form, Close with no DialogResult set returns Cancel to the
  ''' caller.
  ''' </summary>
  Private Sub frmMEDICINE_ENTRIES_AE_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles Me.KeyDown
    
    Select Case e.KeyCode
        
      Case Keys.Escape
        
        Call Me.Close()
        
    End Select
    
  End Sub

  ''' <summary>
  ''' Localises every caption, sets up the list columns, authenticates the selected person and loads
  ''' data for the current mode. If authentication fails, the form closes with Cancel before any
  ''' data is read.
  ''' </summary>
  Private Sub frmMEDICINE_ENTRIES_AE_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
    
    Me.Text = pDisplayText(Me.Text, 85)
    Me.lblSELMED.Text = ""
    Me.lblSELCONC.Text = ""
    Me.lblTYPE.Text = ""
    
    With Me.lstMEDICINE
      
      .SmallImageList = frmMAIN.imgLWITEMSIZE
      ' Column order must match the subitem order built in pLOAD_MEDICINE.
      .Columns.Add(pDisplayText("Medicine", 86)).Name = "COL_MEDICINE"
      .Columns.Add(pDisplayText("Concentration", 87)).Name = "COL_CONC"
      .Columns.Add(pDisplayText("Type", 88)).Name = "COL_MEDTYPE"
      .Columns.Add(pDisplayText("Class", 128)).Name = "COL_MEDCLASS"
      
    End With
    
    With Me.grpDETAILS
      
      Me.lblTOPIC_TITLE.Text = pDisplayText(Me.lblTOPIC_TITLE.Text, 81) & ":"
      Me.lblENTRY_TITLE.Text = pDisplayText(Me.lblENTRY_TITLE.Text, 51) & ":"
      Me.lblPHYSICIAN_TITLE.Text = pDisplayText(Me.lblPHYSICIAN_TITLE.Text, 45) & ":"
      Me.lblMEDINST_TITLE.Text = pDisplayText(Me.lblMEDINST_TITLE.Text, 147) & ":"
      
    End With
    
    With Me.grpITM
      
      Me.lblSM.Text = pDisplayText(Me.lblSM.Text, 86) & ":"
      Me.lblCONC.Text = pDisplayText(Me.lblCONC.Text, 87) & ":"
      Me.lblMT.Text = pDisplayText(Me.lblMT.Text, 88) & ":"
      Me.lblDS.Text = pDisplayText(Me.lblDS.Text, 90) & ":"
      Me.lblDE.Text = pDisplayText(Me.lblDE.Text, 91) & ":"
      Me.chkNOENDDATE.Text = pDisplayText(Me.chkNOENDDATE.Text, 92)
      Me.lblQ.Text = pDisplayText(Me.lblQ.Text, 93) & ":"
      Me.lblUNIT.Text = pDisplayText(Me.lblUNIT.Text, 127) & ":"
      Me.lblS.Text = pDisplayText(Me.lblS.Text, 94) & ":"
      Me.lblCOM.Text = pDisplayText(Me.lblCOM.Text, 95) & ":"

    End With
    
    Me.btnADD.Text = pDisplayText(Me.btnADD.Text, 60)
    Me.btnOK.Text = pDisplayText(Me.btnOK.Text, 96)
    Me.btnCANCEL.Text = pDisplayText(Me.btnCANCEL.Text, 97)
    
    ' Autocomplete suggests from the combo's own items, which the two pLOAD_*_ITEMS methods fill.
    Me.cboSCHEDULE.AutoCompleteSource = AutoCompleteSource.ListItems
    Me.cboSCHEDULE.AutoCompleteMode = AutoCompleteMode.SuggestAppend
    
    Me.cboUNIT.AutoCompleteSource = AutoCompleteSource.ListItems
    Me.cboUNIT.AutoCompleteMode = AutoCompleteMode.SuggestAppend
    
    If pAuthenticate(sV.CUR_GUID.SELECTED_PERSON_GUID, Me) = True Then
      
      ' Order matters: the list is loaded before pLOAD_MEDICINEENTRY selects a row in it.
      ' pUPDATE_CONTROLS runs while nothing is selected, so OK starts disabled.
      Call LOAD_TOP_DETAILS()
      Call pLOAD_MEDICINE()
      Call pUPDATE_CONTROLS()
      
      If sV.MEDICINE_ENTRIES_EVENTS.MEDICINEENTRY_EVENT = eEVENT_TYPE.ADD Then
        
        Call pLOAD_SCHEDULE_ITEMS()
        Call pLOAD_UNIT_ITEMS()
        
      ElseIf sV.MEDICINE_ENTRIES_EVENTS.MEDICINEENTRY_EVENT = eEVENT_TYPE.EDIT Then
        
        Call pLOAD_MEDICINEENTRY()
        
      End If
      
    Else
      
      ' DialogResult is set before Close, so the caller sees Cancel.
      Me.DialogResult = DialogResult.Cancel
      Call Me.Close()
      Exit Sub
      
    End If
    
    Me.Show()
    Me.lstMEDICINE.Focus()
    
  End Sub

  ''' <summary>
  ''' DialogResult is set before Dispose, so ShowDialog in the caller returns Cancel.
  ''' </summary>
  Private Sub btnCANCEL_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnCANCEL.Click
    
    Me.DialogResult = DialogResult.Cancel
    Me.Dispose()
    
  End Sub

  ''' <summary>
  ''' Saves the prescription under the parent entry and the entry's topic. On failure the dialog
  ''' stays open.
  ''' </summary>
  Private Sub btnOK_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnOK.Click
    
    Dim sMEDENTRY         As sMEDICINEENTRY_TYPE = Nothing
    
    Try
      
      ' Only the date parts are compared. For example, a start at 14:00 and an end at 09:00 on the
      ' same day passes, while an end one day earlier is rejected. The check is skipped when no
      ' end date is chosen.
      If Not Me.chkNOENDDATE.Checked AndAlso Me.dtENTRY_END.Value.Date < Me.dtENTRY.Value.Date Then
        
        MessageBox.Show(pDisplayText("The end date cannot proceed the start date.", 235), "", MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
        Exit Sub
        
      End If
      
      ' In EDIT mode pLOAD_MEDICINEENTRY has filled in the parent entry from the stored record.
      With sMEDENTRY
        ' lblSELMED.Tag holds the selected row's GUID. It is set by
        ' lstMEDICINE_SelectedIndexChanged, and OK can only be clicked while one row is selected.
        .MEDICINE_GUID = New Guid(Me.lblSELMED.Tag.ToString)
        .PERSON_GUID = sV.CUR_GUID.SELECTED_PERSON_GUID
        .ENTRY_GUID = sV.MEDICINE_ENTRIES_EVENTS.MEDICINEENTRY_PARENT_ENTRY_GUID
        ' The condition is read again from the parent entry rather than taken from the cached
        ' MEDICINEENTRY_PARENT_CONDITION_GUID.
        .CONDITION_GUID = dbEntry(.ENTRY_GUID).CONDITION_GUID
        .STARTDATE = Me.dtENTRY.Value
        ' The end date is stored even when NOENDDATE is set; the flag tells the two cases apart.
        .ENDDATE = Me.dtENTRY_END.Value
        .NOENDDATE = Me.chkNOENDDATE.Checked
        .QUANTITY = Me.txtQUANT.Text
        .UNIT = Me.cboUNIT.Text
        .SCHEDULE = Me.cboSCHEDULE.Text
        .COMMENTS = Me.txtCOMMENTS.Text
      End With
      
      If sV.MEDICINE_ENTRIES_EVENTS.MEDICINEENTRY_EVENT = eEVENT_TYPE.ADD Then
        
        ' A returned Guid.Empty means the create failed. The dialog then stays open so the user
        ' can change the values and retry.
        sV.MEDICINE_ENTRIES_EVENTS.MEDICINEENTRY_CUR_GUID = dbMedicineEntry_Create(sMEDENTRY, True)
        If sV.MEDICINE_ENTRIES_EVENTS.MEDICINEENTRY_CUR_GUID = Guid.Empty Then
          
          MessageBox.Show(pDisplayText("An error has occurred. Please adapt record and try again.", 89), pDisplayText("Error", 20), MessageBoxButtons.OK, MessageBoxIcon.Error)
          Exit Sub
          
        End If
        
      ElseIf sV.MEDICINE_ENTRIES_EVENTS.MEDICINEENTRY_EVENT = eEVENT_TYPE.EDIT Then
        
        ' Saving goes through the indexed dbMedicineEntry property, and the result is read from
        ' the shared MEDICINEENTRY_UPDATE_SUCCESS flag. If it is False, the form stays open.
        dbMedicineEntry(sV.MEDICINE_ENTRIES_EVENTS.MEDICINEENTRY_CUR_GUID) = sMEDENTRY
        If Not sV.MEDICINE_ENTRIES_EVENTS.MEDICINEENTRY_UPDATE_SUCCESS Then Exit Sub
        
      End If
      
      ' Reached only after a successful save, so the caller's ShowDialog returns OK.
      Me.DialogResult = DialogResult.OK
      Me.Dispose()
      
    Catch ex As Exception
      
      MessageBox.Show(ex.Message & vbCrLf & vbCrLf & "[" & ex.Source & "/" & ex.TargetSite.Name & "]", Me.Name & "." & System.Reflection.MethodInfo.GetCurrentMethod().Name, MessageBoxButtons.OK, MessageBoxIcon.Error)
      
    End Try
    
  End Sub

#Region "Control events"

  ''' <summary>
  ''' Draws a 2-pixel ControlDark frame around the schedule and unit combos. The control locations
  ''' are relative to their parent, so the frames line up only while both combos sit directly in
  ''' grpITM.
  ''' </summary>
  Private Sub grpITM_Paint(ByVal sender As Object, ByVal e As System.Windows.Forms.PaintEventArgs) Handles grpITM.Paint
    
    Dim gOBJ    As Graphics = e.Graphics
    Dim pCOLOR  As New Pen(SystemColors.ControlDark, 2)
    
    gOBJ.DrawRectangle(pCOLOR, New Rectangle(Me.cboSCHEDULE.Location, Me.cboSCHEDULE.Size))
    gOBJ.DrawRectangle(pCOLOR, New Rectangle(Me.cboUNIT.Location, Me.cboUNIT.Size))
    
    ' The pen is created on every paint and disposed here.
    pCOLOR.Dispose()
    pCOLOR = Nothing
    
  End Sub

  Private Sub lstMEDICINE_MouseDown(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles lstMEDICINE.MouseDown
    
    Try
      
      Dim lviITEM         As ListViewItem = Me.lstMEDICINE.GetItemAt(e.X, e.Y)
      
      ' Only a double click that lands on an actual item opens the edit dialog, and only when the
      ' list has a focused item.
      If e.Clicks = 2 AndAlso Me.lstMEDICINE.Items.Count > 0 AndAlso Me.lstMEDICINE.FocusedItem IsNot Nothing AndAlso lviITEM IsNot Nothing Then
        
        Call pWAIT_MOUSEUP(Me.lstMEDICINE)
        Call pCHANGE_MED_DETAILS()
        
      End If
      
      lviITEM = Nothing
      
    Catch ex As Exception
      
      MessageBox.Show(ex.Message & vbCrLf & vbCrLf & "[" & ex.Source & "/" & ex.TargetSite.Name & "]", Me.Name & "." & System.Reflection.MethodInfo.GetCurrentMethod().Name, MessageBoxButtons.OK, MessageBoxIcon.Error)
      
    End Try
    
  End Sub

  ''' <summary>
  ''' Copies the selected row's name, GUID, concentration and type into the detail labels. If
  ''' several rows are selected, the last one wins, and OK is disabled in that case.
  ''' </summary>
  Private Sub lstMEDICINE_SelectedIndexChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles lstMEDICINE.SelectedIndexChanged
    
    Dim bSELECTED       As Boolean = False
    Dim iITEM           As Integer
    
    If Me.lstMEDICINE.Items.Count > 0 Then
      
      For iITEM = 0 To Me.lstMEDICINE.Items.Count - 1
        
        If Me.lstMEDICINE.Items(iITEM).Selected Then
          
          Me.lblSELMED.Text = Me.lstMEDICINE.Items(iITEM).Text
          Me.lblSELMED.Tag = Me.lstMEDICINE.Items(iITEM).Tag
          ' Subitem 1 is concentration and subitem 2 is medicine type, as built in pLOAD_MEDICINE.
          Me.lblSELCONC.Text = Me.lstMEDICINE.Items(iITEM).SubItems.Item(1).Text
          Me.lblTYPE.Text = Me.lstMEDICINE.Items(iITEM).SubItems.Item(2).Text
          bSELECTED = True
          
        End If
        
      Next iITEM
      
    End If
    
    ' With nothing selected, the text labels are cleared.
    If Not bSELECTED Then
      
      Me.lblSELMED.Text = ""
      Me.lblSELCONC.Text = ""
      Me.lblTYPE.Text = ""
      
    End If
    
    Call pUPDATE_CONTROLS()
    
  End Sub

  ''' <summary>
  ''' Disables the end date picker while "no end date" is checked and re-enables it when the box is
  ''' cleared.
  ''' </summary>
  Private Sub chkNOENDDATE_CheckedChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles chkNOENDDATE.CheckedChanged
    
    If Me.chkNOENDDATE.Checked Then
      
      If Me.dtENTRY_END.Enabled Then
        
        Me.dtENTRY_END.Enabled = False
        
      End If
      
    Else
      
      If Not Me.dtENTRY_END.Enabled Then
        
        Me.dtENTRY_END.Enabled = True
        
      End If
      
    End If
    
  End Sub

#End Region

End Class
