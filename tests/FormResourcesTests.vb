''' <summary>Every form that reads images, icons or image lists from its .resx can be created.</summary>
Public Class FormResourcesTests

    <Fact>
    Public Sub EveryFormWithResourcesCanBeCreated()
        Dim names As String() = {"frmABOUT", "frmCONDITION", "frmDB", "frmDB_EXPORT", "frmDB_IMPORT", "frmFILES_AE", "frmMAIN",
            "frmMEDICINE", "frmMEDICINE_AE", "frmOUTLOOK", "frmOVERVIEW_DTSEL", "frmPHYSICIANS", "frmPHYSICIAN_AE", "frmPIT_AE",
            "frmPIT_AE_EXT", "frmPIT_AE_EXT_DS", "frmPIT_AE_EXT_EVENT", "frmPIT_AE_EXT_EVENT_HLP", "frmPIT_ENTRIES_AE", "frmPRINT",
            "frmPWD", "frmPWD_CHANGE", "frmPerson", "frmPerson_AE", "frmTOPICGROUP_AE", "frmWIZ"}
        OnUI(Sub()
                 For Each n As String In names
                     ' Each name is looked up as the type MedRec.<name> in the assembly that holds
                     ' frmMAIN. A misspelt or renamed form gives Nothing, and CreateInstance then
                     ' throws, so the test fails instead of skipping that form.
                     Using f As Form = CType(Activator.CreateInstance(GetType(frmMAIN).Assembly.GetType("MedRec." & n)), Form)
                         Assert.NotNull(f)
                     End Using
                 Next
                 ' Building a form is not enough: frmMAIN's two image lists must also hold exactly
                 ' 4 and 9 images. A resource file that loads but has lost images still fails
                 ' here.
                 Using m As New frmMAIN
                     Assert.Equal(4, m.imgICONS.Images.Count)
                     Assert.Equal(9, m.imgOVERVIEW.Images.Count)
                 End Using
             End Sub)
    End Sub
End Class
