Option Strict Off
Option Explicit On 
Imports System.Security.Cryptography
Imports System.Drawing.Printing
Imports Smslib
Imports Smslib.GsmPhone
Imports Smslib.Diagnostics
Imports Smslib.International
Imports Smslib.Modem
Imports Smslib.Smsc
Imports DorbeTia
Imports System.Threading

Partial Public Class FrmMain
    Inherits System.Windows.Forms.Form

#Region " Codice generato da Progettazione Windows Form "

#End Region


End Class
