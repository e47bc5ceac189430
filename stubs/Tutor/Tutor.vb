' Stand-in for Tutor.exe, the teacher program of the classroom system: it only tells that it has
' started, and ends.
Module Program

    Sub Main()
        Console.WriteLine("Tutor started.")
    End Sub

End Module
