' Builds a PostScript test job that measures how the form cache grows when a form resource is
' executed. CreatePSResTest writes a header that raises the form cache item limit and records the
' starting CurFormCache, then copies the resource file named by PSFormResPath unchanged, then adds
' a trailer that runs the form and prints the cache sizes before and after. GetBoundingBox
' supplies the trailer's page size from the resource's /BBox. Both path properties must be set
' before the call, and the method returns True on failure.
Imports System.Text

Public Class ClsPSFormResourceTest
    Private _PSFormResPath As String
    Private _PSFormResTestPath As String

    Public Property PSFormResPath As String
        Get
            Return _PSFormResPath
        End Get
        Set(ByVal value As String)
            _PSFormResPath = value
        End Set
    End Property


    Public Property PSFormResTestPath As String
        Get
            Return _PSFormResTestPath
        End Get
        Set(ByVal value As String)
            _PSFormResTestPath = value
        End Set
    End Property

    Public Function CreatePSResTest() As Boolean

        Dim defaultEncoding As Encoding = Encoding.Default
        Dim PSFormResFile As System.IO.FileStream
        Dim PSFormResStr As System.IO.StreamReader
        Dim PSResTestFile As System.IO.FileStream
        Dim PSResTestStr As System.IO.StreamWriter
        Dim Error_Renamed As Boolean = False

        ' The header reads the device's MaxFormCache into max and sets the user parameter
        ' MaxFormItem to it, so one form of that size may be cached. It then saves the current
        ' CurFormCache as CurFormCacheIni before the form is defined.
        Dim sPSFormRes1 As String = "%!PS" & vbCrLf &
                                    "%### PRUEBA ALBENIA DE FORM CACHE" & vbCrLf &
                                    "%### AVERIGUAR CurFormCache Inicial" & vbCrLf &
                                    "/max currentsystemparams /MaxFormCache get def" & vbCrLf &
                                    "<< /MaxFormItem max >> setuserparams" & vbCrLf &
                                    "currentsystemparams /CurFormCache get" & vbCrLf &
                                    "/CurFormCacheIni exch def" & vbCrLf

        ' The trailer sets the page size and executes the form named /Foo, so the copied resource
        ' must define that name. It stores the new cache size as CurFormCacheFin and defines a
        ' Latin-1 re-encoded Helvetica-Bold so the accented labels print. It shows both values,
        ' then executes the form again and shows the size after the repeat. GetBoundingBox is
        ' called here, outside the Try, so its exceptions leave this method.
        Dim sPSFormRes3 As String = vbCrLf & " <</PageSize [" & GetBoundingBox(_PSFormResPath) & "] >> setpagedevice" &
                               "/Str200 200 string def" & vbCrLf &
                               "/max currentsystemparams /MaxFormCache get def" & vbCrLf &
                               "<< /MaxFormItem max >> setuserparams" & vbCrLf &
                               "currentsystemparams /CurFormCache get" & vbCrLf &
                               "/Foo /Form findresource execform" & vbCrLf &
                               "currentsystemparams /CurFormCache get" & vbCrLf &
                               "/CurFormCacheFin exch def" & vbCrLf &
                               "/Helvetica-Bold findfont 0 dict copy begin /Encoding ISOLatin1Encoding def" & vbCrLf &
                               "/HelveticaLatin1-Bold /FontName def currentdict end dup /FID undef" & vbCrLf &
                               "/HelveticaLatin1-Bold exch definefont pop" & vbCrLf &
                               "/HelveticaLatin1-Bold 14 selectfont" & vbCrLf &
                               "30 38 moveto (Tamaño del FormCache antes del FORM : ) show CurFormCacheIni Str200 cvs show  %### VALOR INICIAL" & vbCrLf &
                               "30 24 moveto (Tamaño del FormCache despues del FORM: ) show CurFormCacheFin Str200 cvs show  %### VALOR FINAL" & vbCrLf &
                               " showpage()" & vbCrLf &
                               "/Foo /Form findresource execform" & vbCrLf &
                               "currentsystemparams /CurFormCache get" & vbCrLf &
                               "/CurFormCacheFin exch def" & vbCrLf &
                               "30 24 moveto (Tamaño del FormCache despues del FORM: ) show CurFormCacheFin Str200 cvs show  %### VALOR FINAL" & vbCrLf &
                               " showpage()" & vbCrLf

        Try
            PSResTestFile = New System.IO.FileStream(_PSFormResTestPath, System.IO.FileMode.Create, System.IO.FileAccess.Write)
            ' Reading and writing both use Encoding.Default, so the copied resource and the
            ' literal labels share one encoding.
            PSResTestStr = New System.IO.StreamWriter(PSResTestFile, defaultEncoding)

            PSFormResFile = New System.IO.FileStream(_PSFormResPath, System.IO.FileMode.Open, System.IO.FileAccess.Read)
            PSFormResStr = New System.IO.StreamReader(PSFormResFile, defaultEncoding)

            PSResTestStr.Write(sPSFormRes1)
            ' The whole resource file is inserted unchanged between the header and the trailer.
            PSResTestStr.Write(PSFormResStr.ReadToEnd)
            PSResTestStr.Write(sPSFormRes3)

            PSFormResStr.Close()
            PSFormResFile.Close()
            PSResTestStr.Close()
            PSResTestFile.Close()

        Catch ex As Exception
            ' Any I/O error, such as a missing source or an unwritable target, makes the method
            ' return True.
            Error_Renamed = True
        End Try

        Return Error_Renamed

    End Function

    ''' <summary>
    ''' Returns the width and height for PageSize from the first line that contains /BBox. It takes
    ''' the third and fourth space-separated numbers inside that line's brackets. For example,
    ''' "/BBox [0 0 595 842]" yields "595 842". When no line matches, the default is returned.
    ''' </summary>
    Private Function GetBoundingBox(ByVal sPSFilePath As String) As String

        Dim sLine As String
        Dim nIni As Integer
        Dim nFin As Integer
        Dim PSFileRes As System.IO.FileStream
        Dim PSFileStrRes As System.IO.StreamReader
        Dim defaultEncoding As Encoding = Encoding.Default
        Dim aBBox() As String
        ' This default is used when no /BBox line is found: 612 by 792 points, which is US Letter.
        Dim Result As String = "612 792"

        'Open File to read
        PSFileRes = New System.IO.FileStream(sPSFilePath, System.IO.FileMode.Open, System.IO.FileAccess.Read)
        PSFileStrRes = New System.IO.StreamReader(PSFileRes, defaultEncoding)

        Do While PSFileStrRes.Peek > -1

            sLine = PSFileStrRes.ReadLine()

            If sLine.Contains("/BBox") Then

                sLine = sLine.Trim
                nIni = sLine.IndexOf("["c)
                nFin = sLine.IndexOf("]"c)
                ' Keeps the text between the first [ and the first ] on the line, trimmed, for
                ' example "0 0 595 842".
                sLine = sLine.Substring(nIni + 1, nFin - nIni - 1).Trim

                aBBox = sLine.Split(" "c)

                Result = String.Format("{0} {1}", aBBox(2), aBBox(3))

                Exit Do

            End If

        Loop

        'Close readed File.
        PSFileStrRes.Close()
        PSFileRes.Close()

        Return Result

    End Function

End Class
