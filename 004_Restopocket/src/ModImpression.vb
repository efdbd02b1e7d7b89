''' <summary>
''' Queues print jobs by reading a text file whole, inserting its contents into tbl_spooler_pocket
''' with printer, post and print type, then deleting the file. PText_envoi writes one type 1 job on
''' printer 0, while PTextDeporte_envoi writes type 2 jobs for a given printer, one row per copy.
''' Both clear the shared command's parameters before and after use and return an empty string when
''' they finish normally.
''' </summary>
Module ModImpression


    Public impdeportTab(20) As String
    Public varImprimTick As String
    Public FichierConfigImp As String

    ''' <summary>
    ''' Repeats the same insert nb_impression times, so 3 copies give three spooler rows and 0 or
    ''' less gives none, yet the file is still deleted.
    ''' </summary>
    Public Function PTextDeporte_envoi(ByRef FilePath As String, ByRef numImpDep As String, ByRef nb_impression As Integer) As String
        On Error GoTo Sub_Error

        Dim encore As String
        Dim jj As Integer
        Dim reponse_err As Integer

        ' An empty path reads, queues and deletes nothing.
        If FilePath = "" Then
            PTextDeporte_envoi = ""
            Exit Function
        End If

        Dim sql As String
        Dim rep As System.IO.StreamReader
        rep = New System.IO.StreamReader(FilePath)
        encore = rep.ReadToEnd()

        sql = ""
        sql = sql & " INSERT INTO  tbl_spooler_pocket   (  "
        sql = sql & "  chp_text          ,"
        sql = sql & "  num_imp           ,"
        sql = sql & "  num_poste         ,"
        sql = sql & "  type_impression    "
        sql = sql & "  ) VALUES ( "
        sql = sql & "  :chp_text         ,"
        sql = sql & "  :num_imp            ,"
        sql = sql & "  :num_poste ,"
        sql = sql & "  '2'             "
        sql = sql & " )"

        ' Parameters are bound once outside the loop because every copy carries the same text,
        ' printer and post.
        ex_comm.Parameters.Clear()
        ex_comm.Parameters.AddWithValue("chp_text", encore)
        ex_comm.Parameters.AddWithValue("num_imp", numImpDep)
        ex_comm.Parameters.AddWithValue("num_poste", nump)
        For jj = 1 To nb_impression
            ex_comm.CommandText = sql
            ex_comm.ExecuteNonQuery()
        Next jj
        ex_comm.Parameters.Clear()

        ' The reader still holds the file open, so it is closed before File.Delete removes the
        ' file.
        rep.Close()
        System.IO.File.Delete(FilePath)
        PTextDeporte_envoi = ""
        Exit Function

' A reply of 1 retries the failing statement, 2 skips it, and any other value leaves the function.
Sub_Error:
        Err.Source = "PTextDeporte_envoi"
        GestErreur(reponse_err, Err.Source, Err.Description)
        Select Case reponse_err
            Case 1
                Resume
            Case 2
                Resume Next
        End Select
        Exit Function
    End Function

    ''' <summary>
    ''' Sends the file as a single type 1 job with printer number '0', taking the post number from
    ''' LANMELIN0201.nump.
    ''' </summary>
    Public Function PText_envoi(ByRef FilePath As String) As String
        On Error GoTo Sub_Error

        Dim encore As String = ""
        Dim reponse_err As Integer
        If FilePath = "" Then
            PText_envoi = ""
            Exit Function
        End If

        Dim sql As String
        Dim rep As System.IO.StreamReader
        rep = New System.IO.StreamReader(FilePath)
        encore = rep.ReadToEnd()

        sql = ""
        sql = sql & " INSERT INTO  tbl_spooler_pocket   (  "
        sql = sql & "  chp_text          ,"
        sql = sql & "  num_imp           ,"
        sql = sql & "  num_poste         ,"
        sql = sql & "  type_impression    "
        sql = sql & "  ) VALUES ( "
        sql = sql & "  :chp_text         ,"
        sql = sql & "  '0'            ,"
        sql = sql & "  :num_poste ,"
        sql = sql & "  '1'             "
        sql = sql & " )"
        ex_comm.CommandText = sql
        ex_comm.Parameters.Clear()
        ex_comm.Parameters.AddWithValue("chp_text", encore)
        ex_comm.Parameters.AddWithValue("num_poste", LANMELIN0201.nump)
        ex_comm.ExecuteNonQuery()
        ex_comm.Parameters.Clear()

        ' As in PTextDeporte_envoi, the reader is closed first so the delete can reach the file.
        rep.Close()
        System.IO.File.Delete(FilePath)
        PText_envoi = ""
        Exit Function

Sub_Error:
        Err.Source = "PText_envoi"
        GestErreur(reponse_err, Err.Source, Err.Description)
        Select Case reponse_err
            Case 1
                Resume
            Case 2
                Resume Next
        End Select
        Exit Function
    End Function

End Module
