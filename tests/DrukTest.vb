''' <summary>
''' Prints a 160-line order twice through Button16 and checks the PDFs a cups-pdf printer writes
''' into the PDF folder under HOME. The test lists the PDFs already there before printing, and Nowe
''' then waits for two newer ones ending in %%EOF, oldest first. Strony splits each PDF into pages
''' with pdftotext, and every job must span several pages and hold all typed lines in order.
''' </summary>
Public Class DrukTest
    Inherits Pomoc

    Private ReadOnly folderPdf As String = IO.Path.Combine(Environment.GetEnvironmentVariable("HOME"), "PDF")

    ''' <summary>The text of each page of a PDF, through poppler's pdftotext.</summary>
    Private Shared Function Strony(pdf As String) As String()
        Dim p As Process = Process.Start(New ProcessStartInfo("pdftotext", "-layout """ & pdf & """ -") With {.UseShellExecute = False, .RedirectStandardOutput = True})
        Dim tekst As String = p.StandardOutput.ReadToEnd()
        p.WaitForExit()
        ' pdftotext ends each page with a form feed, so trimming the last one keeps an empty page
        ' out of the count.
        Return tekst.TrimEnd(ChrW(12), ControlChars.Lf).Split(ChrW(12))
    End Function

    ''' <summary>Waits for the PDFs that cups-pdf writes after the files already there, until each
    ''' is written to its end.</summary>
    Private Function Nowe(stare As String(), ile As Integer) As String()
        Dim pliki = Function() IO.Directory.GetFiles(folderPdf, "*.pdf").Except(stare).OrderBy(Function(f) IO.File.GetLastWriteTime(f)).ToArray()
        Czekaj_na(Function() pliki().Length >= ile AndAlso pliki().All(Function(f) IO.File.ReadAllText(f).TrimEnd().EndsWith("%%EOF")), 60)
        Return pliki()
    End Function

    <Fact>
    Public Sub Dlugie_zamowienie_drukuje_sie_strona_po_stronie_a_kazde_zlecenie_od_poczatku()
        IO.Directory.CreateDirectory(folderPdf)
        Dim stare As String() = IO.Directory.GetFiles(folderPdf, "*.pdf")
        Dim wiersze As String() = Enumerable.Range(1, 160).Select(Function(i) "Wiersz " & i.ToString("000") & " Trampki_1001".PadRight(40) & "45,50".PadLeft(10)).ToArray()
        Otworz()
        Okno.RichTextBox1.Text = String.Join(vbLf, wiersze)

        Okno.Button16.PerformClick()
        Okno.Button16.PerformClick()
        Assert.Equal({"Drukuje...", "Drukuje..."}, Komunikaty)

        Dim pdf As String() = Nowe(stare, 2)
        Assert.Equal(2, pdf.Length)
        For Each zlecenie In pdf
            Dim kartki As String() = Strony(zlecenie)
            Assert.True(kartki.Length > 1)
            Dim wydruk = kartki.SelectMany(Function(s) s.Split(ControlChars.Lf)).Where(Function(w) w.Trim() <> "").Select(Function(w) w.Trim())
            Assert.Equal(wiersze.Select(Function(w) String.Join(" ", w.Split({" "c}, StringSplitOptions.RemoveEmptyEntries))),
                         wydruk.Select(Function(w) String.Join(" ", w.Split({" "c}, StringSplitOptions.RemoveEmptyEntries))))
        Next
    End Sub
End Class
