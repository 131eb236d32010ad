Module mod_main

    ''' <summary>Reads the settings from the INI file, then runs frm_main, which opens the add-in.</summary>
    <STAThread()> _
    Sub Main()
        fkt_MainRead()
        Application.Run(New frm_main)
    End Sub

End Module
