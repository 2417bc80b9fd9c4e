Option Strict Off
Option Explicit On

Imports VB = Microsoft.VisualBasic
Imports System
Imports System.Security.Cryptography
Imports System.Windows
Imports Telerik.WinControls

Partial Public Class CtlPPPImager
    Inherits System.Windows.Forms.UserControl
    
    ' Création d'un événement public.


End Class
