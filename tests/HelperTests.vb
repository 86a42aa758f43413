' The project's file helpers: XML settings (CSysXML) and text files (TXTClass).
Public Class HelperTests

    <Fact>
    Public Sub CSysXML_reads_and_saves_elements_and_marks_missing_ones()
        Dim file As String = Path.GetTempFileName()
        System.IO.File.WriteAllText(file, "<root><cfg><path>a</path></cfg></root>")
        Dim xml As New CSysXML(file)
        Assert.Equal("a", xml.GetElement("cfg", "path"))
        ' A missing section or a missing element both read back as "$", so callers cannot tell
        ' which of the two was absent.
        Assert.Equal("$", xml.GetElement("nothere", "path"))
        Assert.Equal("$", xml.GetElement("cfg", "nothere"))
        Assert.True(xml.SaveElement("cfg", "path", "b"))
        ' A second instance reads the file again, which shows that SaveElement wrote "b" to disk
        ' and not only to memory.
        Assert.Equal("b", New CSysXML(file).GetElement("cfg", "path"))
        ' Saving to an element that does not exist returns False; the test expects no element to
        ' be created.
        Assert.False(xml.SaveElement("cfg", "nothere", "c"))
        ' A path inside an ordinary file can never exist, so the save must fail and report False.
        xml.XmlFile = Path.Combine(file, "no", "such.xml")
        Assert.False(xml.SaveElement("cfg", "path", "c"))
    End Sub

    <Fact>
    Public Sub TXTClass_reads_utf8_lines_and_an_empty_file_as_null()
        Dim file As String = Path.GetTempFileName()
        System.IO.File.WriteAllText(file, "代号" & vbLf & "名称" & vbLf, System.Text.Encoding.UTF8)
        Assert.Equal({"代号", "名称"}, New TXTClass().DuWenBen(file))
        System.IO.File.WriteAllText(file, "")
        ' An empty file comes back as one "null" entry, not as an empty array.
        Assert.Equal({"null"}, New TXTClass().DuWenBen(file))
    End Sub

End Class
