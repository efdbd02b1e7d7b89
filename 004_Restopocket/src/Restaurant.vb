' Declares the main restaurant window as a Windows Forms form, with its controls, a MySQL
' connection component and the state that the form's code shares. Main shows the default instance
' of the form and runs the message loop until it closes. Dispose releases the designer's component
' container before the base form cleans up.
Imports Devart.Data.MySql

<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Public Class Restaurant
    Inherits System.Windows.Forms.Form

    'Requise par le Concepteur Windows Form
    Private components As System.ComponentModel.IContainer

    ''' <summary>
    ''' WithEvents lets methods with Handles clauses bind to these controls' events.
    ''' </summary>
    Friend WithEvents frameServeur As System.Windows.Forms.Panel
    Friend WithEvents lbl_titre_total As System.Windows.Forms.Label
    Friend WithEvents frameTotal As System.Windows.Forms.Panel
    Friend WithEvents cmdOcc As System.Windows.Forms.Button
    Friend WithEvents cmdEncaissement As System.Windows.Forms.Button
    Friend WithEvents CmdSuite As System.Windows.Forms.Button
    Friend WithEvents cmdPrec As System.Windows.Forms.Button
    Friend WithEvents cmd_ann_der_ln As System.Windows.Forms.Button
    Friend WithEvents cmd_fonction As System.Windows.Forms.Button
    Friend WithEvents cmd_paiement As System.Windows.Forms.Button
    Friend WithEvents cmd_la_suite As System.Windows.Forms.Button
    Friend WithEvents cmd_asuivre As System.Windows.Forms.Button
    Friend WithEvents cmd_direct As System.Windows.Forms.Button
    Friend WithEvents cmd_an_ln As System.Windows.Forms.Button
    Friend WithEvents cmd_an_tick As System.Windows.Forms.Button
    Friend WithEvents cmd_of_ln As System.Windows.Forms.Button
    Friend WithEvents cmd_of_tick As System.Windows.Forms.Button
    Friend WithEvents cmd_perte_ln As System.Windows.Forms.Button
    Friend WithEvents cmd_quit_ann As System.Windows.Forms.Button
    Friend WithEvents cmd_neg As System.Windows.Forms.Button
    Friend WithEvents cmd_menu As System.Windows.Forms.Button
    Friend WithEvents cmd_niveau As System.Windows.Forms.Button
    Friend WithEvents lbl_titre_Serveur As System.Windows.Forms.Label
    Friend WithEvents cmd_tbl_ouverte As btn_lbl
    Friend WithEvents cdmRestau As btn_lbl
    Friend WithEvents panel_info As System.Windows.Forms.Panel
    Friend WithEvents lbl_info As System.Windows.Forms.Label
    Friend WithEvents cmd_123 As System.Windows.Forms.Button
    Friend WithEvents Timer1 As System.Windows.Forms.Timer
    Friend WithEvents Timer2 As System.Windows.Forms.Timer
    ''' <summary>
    ''' The MySQL connection is held as a WithEvents component field, so its events can be handled
    ''' like those of a control.
    ''' </summary>
    Friend WithEvents conn As Devart.Data.MySql.MySqlConnection
    Friend WithEvents cmdQuitter As System.Windows.Forms.PictureBox

    Public numeroFeuille As Short
    Public FeuilleEnCours As Short
    Public CalculValue As String
    ''' <summary>
    ''' A VB array bound of 3 gives indices 0 to 3, which is four elements.
    ''' </summary>
    Private FeuilleNum(3) As Short
    Public compteurFeuille As Short
    Public restauMode As Short
    Public nlig As String
    Public paramLancement As String
    Private lar As Integer
    Private lng As Integer
    ''' <summary>
    ''' Object-typed fields are late bound, so member access on them is resolved at run time.
    ''' </summary>
    Private numeroarT As Object
    Private cais As Object
    Private de As Object
    Private jusqua As Object
    Public ch As String
    Public srv1 As String
    Public ancSuite As Object
    Public ancnumeRsection As Object

    ''' <summary>
    ''' These arrays hold 20, 5, 12 and 12 slots. Every slot starts as Nothing until a button is
    ''' assigned to it.
    ''' </summary>
    Public cmdcarte(0 To 19) As btn_lbl
    Public Feuille(0 To 4) As Button
    Public CmdCalc(0 To 11) As Button
    Public cmdFonction(0 To 11) As Button

    Public Sub New()
        InitializeComponent()
    End Sub

    Public Shared Sub Main()
        ' My.Forms creates the default instance on first access, which runs New.
        Application.Run(My.Forms.Restaurant)
    End Sub

    'Form remplace la méthode Dispose pour nettoyer la liste des composants.
    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        ' When disposing is False, the call comes from finalization, so managed components are
        ' left alone.
        If disposing AndAlso components IsNot Nothing Then
            components.Dispose()
        End If
        MyBase.Dispose(disposing)
    End Sub
End Class
