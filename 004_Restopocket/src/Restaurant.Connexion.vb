Imports Devart.Data.MySql
Partial Public Class Restaurant
    Inherits System.Windows.Forms.Form

    Public WithEvents lblTable As System.Windows.Forms.Label
    Public WithEvents lblTotal As System.Windows.Forms.Label
    Public WithEvents lblaffichentGD As System.Windows.Forms.Label
    Public WithEvents lbl_titre_table As System.Windows.Forms.Label
    Public WithEvents lblServeur As System.Windows.Forms.Label
    Public WithEvents LV As System.Windows.Forms.ListView
    Public WithEvents ImageList1 As System.Windows.Forms.ImageList
    Public WithEvents ImageList2 As System.Windows.Forms.ImageList

    ' PROCEDURE DE DEMARRAGE
    Public Sub ArrancarConexion()
        ' Any failure from here on, from reading the settings through the connection id query,
        ' jumps to erreur_connexion.
        On Error GoTo erreur_connexion
        'Chaine de conexion vars
        Dim myConnectionString As String = ""
        Dim server As String = ""
        Dim utilisateur As String = ""
        Dim mot_de_passe As String = ""

        'Databank NAMES
        Dim dbs As String = ""
        Dim exitente As Integer

        ' With exitente fixed at 1, the test further down always takes the Else branch, so pooling
        ' and local failover are turned on.
        exitente = 1

        READ_XML("db", "nom_base", dbs)
        READ_XML("db", "adresse_ip", server)
        READ_XML("db", "utilisateur", utilisateur)
        READ_XML("db", "mot_de_passe", mot_de_passe)
        ' Empty settings fall back to the local host and the restau database; the user name and
        ' password have no default.
        If server = "" Then
            server = "127.0.0.1"
        End If

        If dbs = "" Then
            dbs = "restau"
        End If

        myConnectionString = ("server=" + server + ";" _
        + "database=" + dbs + ";" _
        + "user id=" + utilisateur + ";" _
        + "password=" + mot_de_passe + ";" _
        + "pooling=true;")

        myCSB.Port = 3306
        myCSB.Host = server
        myCSB.UserId = utilisateur
        myCSB.Password = mot_de_passe
        myCSB.Direct = True
        myCSB.Database = dbs

        myCSB.MaxPoolSize = 100
        myCSB.ConnectionTimeout = 20
        myCSB.DefaultCommandTimeout = 20

        myCSB.Charset = "utf8"

        If exitente = 0 Then
            myCSB.Pooling = False
            conn.LocalFailover = False
        Else
            myCSB.Pooling = True
            conn.LocalFailover = True
        End If
        conn.Unicode = True

        ' The connection uses the string built by myCSB, with port 3306, utf8 and 20-second
        ' timeouts.
        conn.ConnectionString = myCSB.ConnectionString

        conn.Open()

        ex_comm.Connection = conn

        Dim str_com_db_id As String

        str_com_db_id = ""
        str_com_db_id &= " SELECT connection_id() AS  connection_id"
        ex_comm.CommandText = str_com_db_id
        ex_comm.Connection = conn

        ' This keeps the MySQL server's id for this session, so the error path can tell later
        ' whether the session has changed.
        la_connection_id = ex_comm.ExecuteScalar().ToString


        Exit Sub


erreur_connexion:


        ' The splash is hidden while the modal connection dialog is open, then shown again after
        ' it closes.
        frm_splash.Hide()
        frm_connexion.ShowDialog()
        frm_splash.Show()

        ' A value of 1 means the application shuts down: the connection is closed, full screen is
        ' turned off when the taskbar was hidden, and the process is ended.
        If quitte_appli = 1 Then
            If conn IsNot Nothing Then

                If conn.State = ConnectionState.Open Then
                    conn.Close()
                End If
                conn = Nothing
            End If

            If Val(LANMELIN0201.cacher_bar_des_taches) = "1" Then

                LANMELIN0201.fse.DoFullScreen(False)

            End If

            Application.Exit()

            System.Diagnostics.Process.GetCurrentProcess.Kill()

            Exit Sub

        End If


        Dim ancien_IID As String = la_connection_id

        str_com_db_id = ""
        str_com_db_id &= " SELECT connection_id() AS  connection_id"
        ex_comm.CommandText = str_com_db_id
        ex_comm.Connection = conn

        la_connection_id = ex_comm.ExecuteScalar.ToString




        ' For example, an old id of 15 and a new id of 22 sends "kill 15", which ends the earlier
        ' server session. An empty or unchanged id sends nothing.
        If ancien_IID <> "" AndAlso ancien_IID <> la_connection_id Then

            str_com_db_id = "kill " & ancien_IID
            ex_comm.CommandText = str_com_db_id
            ex_comm.ExecuteNonQuery()
        End If

    End Sub
End Class
