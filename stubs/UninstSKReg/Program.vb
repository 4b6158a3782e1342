' Stand-in for UninstSKReg.exe, another program of the product that is not in this repo.
' It only records that it was started, by appending one line to UninstSKReg.log in its
' working directory, so that a run or a test can see it.
Module Program
    Sub Main()
        System.IO.File.AppendAllText("UninstSKReg.log", "UninstSKReg started" & vbLf)
    End Sub
End Module
