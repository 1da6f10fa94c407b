Imports System.Configuration

Module Program
    ''' <summary>
    ''' Fills DLLModule and DBFunctions from App.config's appSettings (each key is a field's name),
    ''' counts the branches and runs the Purchase Return form.
    ''' </summary>
    Sub Main()
        For Each key As String In ConfigurationManager.AppSettings.AllKeys
            Dim field = If(GetType(DLLModule).GetField(key), GetType(DBFunctions).GetField(key))
            field.SetValue(Nothing, Convert.ChangeType(ConfigurationManager.AppSettings(key), field.FieldType))
        Next
        snoofbranches = Val(getitem(dsnCompType, dsnCompStr, "select count(*) from adsetup"))
        Application.EnableVisualStyles()
        Application.Run(New POUpdtPRT)
    End Sub
End Module
