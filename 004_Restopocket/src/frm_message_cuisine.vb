' Adds a free-text kitchen message to the current table's order. It first makes sure a "MESSAGE
' GENERIQUE" article exists in corres_des, creating it once and storing its id in parameter 142.
' It then adds that article to the order and overwrites the new line's chp_des in tbl_table with
' the typed text. Finally it shows the text on the last row of Restaurant.LV. The form shows the
' on-screen keyboard on load and hides it on close.
Imports System.IO.IsolatedStorage
Imports Devart.Data.MySql


Public Class frm_message_cuisine


    ''' <summary>
    ''' Windows CE call that shows (1) or hides (0) the soft input panel.
    ''' </summary>
    Private Declare Function SipShowIM Lib "coredll.dll" (ByVal dwFlag As Int32) As Boolean

    ''' <summary>
    ''' Blank or space-only text adds nothing, but the keyboard is still hidden and the form closed.
    ''' </summary>
    Private Sub btn_envoyer_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btn_envoyer.Click
        If Trim(txt_message.Text) <> "" Then
            Call INSERT_MESSAGE_GENERIQUE(Trim(txt_message.Text))
        End If
        SipShowIM(0)
        Me.Close()
    End Sub

    ''' <summary>
    ''' Only the button calls this, with text that has already been trimmed and is non-empty. Errors
    ''' jump to L0.
    ''' </summary>
    Sub INSERT_MESSAGE_GENERIQUE(ByVal xi_designation)
        On Error GoTo L0
        Dim tampon As String = ""
        Dim num_ln As Long, stat As Integer, dep_art As String = ""
        Dim code_point As String = ""
        Dim stat_conf As String = ""
        Dim nomresp As String = ""
        Dim nom As String = ""
        Dim ADAPT_BIS As Devart.Data.MySql.MySqlDataAdapter
        Dim message As String = ""

        ' Parameter 142 caches the article id, so the corres_des row is created only while that
        ' parameter is still 0.
        Call READ_PARAMETERS(142)
        num_ln = Val(the_parametres.parametre) 'renvoie le num du dernier article    (0 si on doit ajouter le message)
        If num_ln = 0 Then
            'on range tous ce qui concerne l'evolution, ajout d'un message
            '    First INsert corres_des
            tampon = ""
            tampon = tampon & "   INSERT INTO corres_des  "
            tampon = tampon & "   (             "
            tampon = tampon & "   chp_des         , "
            tampon = tampon & "   chp_des_longue  , "
            tampon = tampon & "   code_ean    , "
            tampon = tampon & "   prix_carte  , "
            tampon = tampon & "   prix_carte2 , "
            tampon = tampon & "   prix_carte3 , "
            tampon = tampon & "   px_Vente_Voulu  , "
            tampon = tampon & "   chp_cat     , "
            tampon = tampon & "   menu        , "
            tampon = tampon & "   chp_fam     , "
            tampon = tampon & "   chp_ss_fam  , "
            tampon = tampon & "   qtDec       , "
            tampon = tampon & "   imp         , "
            tampon = tampon & "   police      , "
            tampon = tampon & "   taille      , "
            tampon = tampon & "   coul_police , "
            tampon = tampon & "   style       , "
            tampon = tampon & "   coulBouton  , "
            tampon = tampon & "   images      , "
            tampon = tampon & "   chp_opt_message   , "
            tampon = tampon & "   chp_opt_garniture , "
            tampon = tampon & "   chp_opt_sauces , "
            tampon = tampon & "   chp_point_fidelite , "
            tampon = tampon & "   tva1 , "
            tampon = tampon & "   tva2 , "
            tampon = tampon & "   niveau_suite , "
            tampon = tampon & "   chp_calorie  "
            tampon = tampon & "   )  VALUES     "
            tampon = tampon & "   (             "
            tampon = tampon & "   'MESSAGE GENERIQUE '    , "
            tampon = tampon & "   'MESSAGE GENERIQUE'     , "
            tampon = tampon & "   ''    , "
            ' Every value is written as a quoted literal, so numbers reach MySQL as strings. The 4
            ' goes to chp_cat, Arial at 9 sets the button font, and the two 1s fill tva1 and tva2.
            tampon = tampon & "   '" & 0 & "'       , "
            tampon = tampon & "   '" & 0 & "'       , "
            tampon = tampon & "   '" & 0 & "'       , "
            tampon = tampon & "   '" & 0 & "'       , "
            tampon = tampon & "   '" & 4 & "'      , "
            tampon = tampon & "   '" & 0 & "'       , "
            tampon = tampon & "   '" & 0 & "'       , "
            tampon = tampon & "   '" & 0 & "'       , "
            tampon = tampon & "   '" & 0 & "'       , "
            tampon = tampon & "   '" & 0 & "'       , "
            tampon = tampon & "   'Arial' , "
            tampon = tampon & "   '" & 9 & "'       , "
            tampon = tampon & "   '" & 0 & "'       , "
            tampon = tampon & "   '" & 0 & "' , "
            tampon = tampon & "   '" & 0 & "' , "
            tampon = tampon & "   ''      , "
            tampon = tampon & "   '" & 0 & "'       , "
            tampon = tampon & "   '" & 0 & "'       , "
            tampon = tampon & "   '" & 0 & "'       , "
            tampon = tampon & "   '" & 0 & "'       , "
            tampon = tampon & "   '" & 1 & "'       , "
            tampon = tampon & "   '" & 1 & "'       , "
            tampon = tampon & "   '" & 0 & "'       , "
            tampon = tampon & "   '" & 0 & "'         "
            tampon = tampon & "   )             "
            ex_comm.CommandText = tampon
            ex_comm.ExecuteNonQuery()

            ' LAST_INSERT_ID is read on the connection that ran the insert, so it gives this
            ' insert's des_coresp whatever other terminals insert meanwhile.
            tampon = " SELECT LAST_INSERT_ID() as MAX_NUM_ART      "
            ex_comm.CommandText = tampon
            ' The scalar comes back as an object, and its string form is converted implicitly to
            ' Long.
            num_ln = ex_comm.ExecuteScalar().ToString
            ' The connection is switched only after the id has been read, so that read stays on
            ' the insert's connection. Later commands run on Restaurant.conn.
            ex_comm.Connection = Restaurant.conn
            the_parametres.parametre = num_ln
            ' Persisting the new id makes the next call skip the insert branch.
            Call UPDATE_PARAMETERS(142)

            ADAPT_BIS = New Devart.Data.MySql.MySqlDataAdapter
            tampon = ""
            tampon = tampon & " SELECT * FROM corres_des "
            ex_comm.CommandText = tampon
            ADAPT_BIS.SelectCommand = ex_comm
            ' Reloading corres_des into the shared _DataSet_gen makes the new article visible to
            ' the lookup that follows.
            ADAPT_BIS.Fill(_DataSet_gen, "corres_des")
        End If
        ' Runs in both branches, with num_ln holding either the cached id or the new one.
        Call aficharticltouche_code_barre(num_ln, dep_art, 0, 0)  ' dep_art est le chp_des

        ' message comes back holding the line number that the UPDATE below matches as chp_num and
        ' that becomes Restaurant.nlig.
        Call MAX_LN_TABLE(message, Val(numtabl), dateserv)

        Call rensconf(code_point, stat_conf, nomresp, nom)

        tampon = ""
        ' The text goes in as a bound parameter, so quotes in the message don't alter the SQL.
        tampon = tampon & " UPDATE tbl_table SET chp_des = :p_des "
        tampon = tampon & " WHERE  "
        tampon = tampon & " chp_date LIKE '" & Format(CDate(dateserv), "yyyy-MM-dd") & "'   AND "
        tampon = tampon & " num_magasin LIKE '" & num_magasin & "' AND "
        tampon = tampon & " chp_num LIKE '" & message & "' AND "
        tampon = tampon & " chp_table LIKE '" & Val(numtabl) & "'   "
        ' For table 0, rows are further limited to this terminal (nump) and to chp_tick_attente
        ' '0'.
        If Val(numtabl) = 0 Then
            tampon = tampon & " AND    chp_nposte LIKE '" & nump & "'  "
            tampon = tampon & " AND    chp_tick_attente = '0'  "
        End If
        ex_comm.Parameters.Clear()
        ex_comm.Parameters.AddWithValue("p_des", CStr(xi_designation))
        ex_comm.CommandText = tampon
        ex_comm.ExecuteNonQuery()
        ex_comm.Parameters.Clear()
        ' Relies on the new line being the last ListView row. With an empty list the index is -1
        ' and the error goes to L0.
        Restaurant.LV.Items.Item(Restaurant.LV.Items.Count - 1).SubItems(2).Text = "=> " & xi_designation
        Restaurant.nlig = message
        txt_message.Text = ""
        Exit Sub

' GestErreur sets stat. A value of 1 retries the failing line, 2 continues after it, and any other
' value leaves the Sub.
L0:
        Err.Source = "INSERT_MESSAGE_GENERIQUE"
        Call GestErreur(stat, Err.Source, Err.Description)
        If stat = 1 Then Resume
        If stat = 2 Then Resume Next
    End Sub

    Private Sub frm_message_cuisine_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        ' Shows the keyboard so the message can be typed straight into txt_message.
        SipShowIM(1)
        txt_message.Focus()
    End Sub

End Class
