Imports dllforscurityplus

''' <summary>
''' The caller's part: dllforscurityplusexample.exe DATABASE_FOLDER PICTURE_FOLDER QUESTION_ID opens the database,
''' stores the learner's answer to the question and shows its correct answer.
''' </summary>
Module modexample
    Sub Main(args As String())
        gstrpath = args(0)
        gstrpath1 = args(1)
        gcurqid = CInt(args(2))
        procto_accdatabase()
        save_useransto_waptable()
        blnrevcoransopen = True
        Application.Run(New frmrevcorans)
    End Sub
End Module
