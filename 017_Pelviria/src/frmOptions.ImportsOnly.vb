Option Infer Off

Imports System.Security.Cryptography
Imports System.Web.Services.Protocols
Imports Microsoft.VisualBasic.PowerPacks
Imports System.Drawing.Imaging
Imports Utilities
Imports Pelviria.BusinessLogic
Imports Pelviria.ExportToExcel
Imports Pelviria.DataAccess
Imports Pelviria.ErrorHandling
Imports System.Dynamic
Imports AquilaControls
Imports System.Drawing.Printing
Imports Pelviria.PaymentSense.PaymentSenseAPI
Imports AquilaCSharpControls
Imports Pelviria.PaymentSense.Common
Imports System.Web
Imports Pelviria.PaymentSense

Partial Public Class frmOptions
    Inherits System.Windows.Forms.Form

End Class
