''' <summary>
''' Holds a private main procedure whose body is empty, so it does no work.
''' </summary>
Module MAIN

    Private Sub main()

    End Sub

End Module
