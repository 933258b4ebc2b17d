''' <summary>
''' Reads the mass-properties export from the temp folder and passes its values to LISP as global
''' symbols.
''' </summary>
Public Class clsStrucPLUSmassProp

    ' Read the data of the MPR file
    <Teigha.Runtime.LispFunction("StrucPLUS_ReadMassProp_dotNet")>
    Public Function StrucPLUS_ReadMassProp_dotNet(ByVal myLispArgs As Teigha.DatabaseServices.ResultBuffer) As String

        ' Only Teigha exceptions are caught here; any other exception, such as a failed CDbl, goes
        ' back to the LISP caller.
        Try

            Dim acDoc As Bricscad.ApplicationServices.Document = Bricscad.ApplicationServices.Application.DocumentManager.MdiActiveDocument

            ' The exporting side must write to this same name in the TEMP folder, since this is
            ' the only file read.
            Dim strPublicMPRFile = Environ("temp") + "\SPmassprop.mpr"

            Dim strPublicMPRFileSingleString As String

            ' Prompt user of the current file
            Call clsBelvaTroMessaging.BelvaTro_Prompt(strPublicMPRFile)

            ' ExpData Area
            strPublicMPRFileSingleString = ReadMassProp_ExtractSingle(strPublicMPRFile, "Area:")
            ' Nothing or "" means the file, the label or its number was not found, and the symbol is
            ' then not set by this call.
            If String.IsNullOrEmpty(strPublicMPRFileSingleString) = False Then
                Call clsBelvaTroMessaging.BelvaTro_Prompt("Area: " + strPublicMPRFileSingleString)
                Call clsBelvaTroLisp.BelvaTro_SetLispSymbol(acDoc, "dblMPRArea", CDbl(strPublicMPRFileSingleString))
            End If

            ' ExpData Perimeter:
            strPublicMPRFileSingleString = ReadMassProp_ExtractSingle(strPublicMPRFile, "Perimeter:")
            If String.IsNullOrEmpty(strPublicMPRFileSingleString) = False Then
                Call clsBelvaTroMessaging.BelvaTro_Prompt("Perimeter: " + strPublicMPRFileSingleString)
                Call clsBelvaTroLisp.BelvaTro_SetLispSymbol(acDoc, "dblMPRPerimeter", CDbl(strPublicMPRFileSingleString))
            End If

            ' Bounding box:
            Dim strMPRBoundingBoxLowerX As String = Nothing
            Dim strMPRBoundingBoxLowerY As String = Nothing
            Dim strMPRBoundingBoxUpperX As String = ""
            Dim strMPRBoundingBoxUpperY As String = ""
            Call ReadMassProp_ExtractDouble(strPublicMPRFile, "Bounding box:", "X:", "Y:", strMPRBoundingBoxLowerX, strMPRBoundingBoxLowerY)
            If String.IsNullOrEmpty(strMPRBoundingBoxLowerX) = False Then
                Call clsBelvaTroMessaging.BelvaTro_Prompt("BoundingBoxX: " + strMPRBoundingBoxLowerX)
                Call clsBelvaTroLisp.BelvaTro_SetLispSymbol(acDoc, "dblMPRBoundingBoxX", CDbl(strMPRBoundingBoxLowerX))
            End If
            If String.IsNullOrEmpty(strMPRBoundingBoxLowerY) = False Then
                Call clsBelvaTroMessaging.BelvaTro_Prompt("BoundingBoxY: " + strMPRBoundingBoxLowerY)
                Call clsBelvaTroLisp.BelvaTro_SetLispSymbol(acDoc, "dblMPRBoundingBoxY", CDbl(strMPRBoundingBoxLowerY))
            End If

        Catch ex As Teigha.Runtime.Exception
            clsError.DrameVioSupport_Exception(ex, "", 0)
        End Try

        ' Finished
        Return Nothing

    End Function

    ''' <summary>
    ''' Returns Nothing when the file is missing, the label is absent or a Teigha exception occurs;
    ''' otherwise it returns the leading number (sign, digits and decimal point), which may be empty.
    ''' </summary>
    Function ReadMassProp_ExtractSingle(ByVal strMPRfile As String, ByVal strSerachString As String) As String

        Try
            If clsFileAndFolder.DrameVioSupport_FileExists(strMPRfile, True) = True Then
                Dim strResult As String
                strResult = Nothing
                strResult = clsReadWrite.DrameVioSupport_SearchFileForString(strMPRfile, strSerachString, 0)
                If strResult Is Nothing = False Then
                    strResult = clsString.DrameVioSupport_FilterText(strResult, strSerachString, Nothing)
                    ' Spaces are removed before the digit scan, so "1 250" is read as "1250".
                    strResult = Replace(strResult, " ", "")
                    Dim strNewResult = ""
                    ' Digits and the decimal point are kept up to the first other character, so
                    ' "1250.75" gives "1250.75" and "-2.5" gives "-2.5"; a letter gives an empty string.
                    For Each NextChar As Char In strResult
                        If Char.IsNumber(NextChar.ToString, 0) = True OrElse NextChar = "."c OrElse (NextChar = "-"c AndAlso strNewResult = "") Then
                            strNewResult = strNewResult & NextChar.ToString
                        Else
                            Return strNewResult
                        End If
                    Next
                    Return strNewResult
                End If
            End If
        Catch ex As Teigha.Runtime.Exception
            clsError.DrameVioSupport_Exception(ex, "", 0)
        End Try

        Return Nothing

    End Function

    ''' <summary>
    ''' The ByRef outputs are written only when the file and the label are found; otherwise they
    ''' keep the caller's values.
    ''' </summary>
    Sub ReadMassProp_ExtractDouble(ByVal strMPRfile As String, ByVal strSerachString As String, ByVal strSerachString1 As String, ByVal strSerachString2 As String, ByRef strMPRBoundingBoxLowerX As String, ByRef strMPRBoundingBoxLowerY As String)

        Try
            If clsFileAndFolder.DrameVioSupport_FileExists(strMPRfile, True) = True Then
                Dim strResult As String
                strResult = Nothing
                strResult = clsReadWrite.DrameVioSupport_SearchFileForString(strMPRfile, strSerachString, 1)
                If strResult Is Nothing = False Then
                    ' Echoes the raw line, then the space-stripped text, to the command line.
                    Call clsBelvaTroMessaging.BelvaTro_Prompt("Line:" + strResult)
                    strResult = clsString.DrameVioSupport_FilterText(strResult, strSerachString, Nothing)
                    strResult = Replace(strResult, " ", "")
                    Call clsBelvaTroMessaging.BelvaTro_Prompt("Line:" + strResult)
                    ' X is the number after strSerachString1 and Y the number after strSerachString2,
                    ' each read as its leading number; a missing label leaves its output as it is.
                    For Each strLabel As String In {strSerachString1, strSerachString2}
                        Dim strAfterLabel As String = clsString.DrameVioSupport_FilterText(strResult, strLabel, Nothing)
                        If strAfterLabel Is Nothing Then Continue For
                        Dim strNewResult = ""
                        For Each NextChar As Char In strAfterLabel
                            If Char.IsNumber(NextChar.ToString, 0) = False AndAlso NextChar <> "."c AndAlso Not (NextChar = "-"c AndAlso strNewResult = "") Then Exit For
                            strNewResult = strNewResult & NextChar.ToString
                        Next
                        If strLabel Is strSerachString1 Then strMPRBoundingBoxLowerX = strNewResult Else strMPRBoundingBoxLowerY = strNewResult
                    Next
                End If
            End If
        Catch ex As Teigha.Runtime.Exception
            clsError.DrameVioSupport_Exception(ex, "", 0)
        End Try

    End Sub

End Class
