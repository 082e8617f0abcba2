Partial Public Class JSFormatStringRTB
    Inherits System.Windows.Forms.RichTextBox

#Region " Windows Form Designer generated code "

    Friend WithEvents mnuFormatted As System.Windows.Forms.ContextMenu
    Friend WithEvents MenuItem1 As System.Windows.Forms.MenuItem
    Friend WithEvents MenuItem2 As System.Windows.Forms.MenuItem
    Friend WithEvents mnuFirstNameMale As System.Windows.Forms.MenuItem
    Friend WithEvents mnuFirstNameFemale As System.Windows.Forms.MenuItem
    Friend WithEvents mnuFirstNameDontCare As System.Windows.Forms.MenuItem
    Friend WithEvents mnuMiddleNameMale As System.Windows.Forms.MenuItem
    Friend WithEvents mnuMiddleNameFemale As System.Windows.Forms.MenuItem
    Friend WithEvents mnuMiddleNameDontCare As System.Windows.Forms.MenuItem
    Friend WithEvents mnuLastName As System.Windows.Forms.MenuItem
    Friend WithEvents mnuDigitCode As System.Windows.Forms.MenuItem
    Friend WithEvents mnuFieldCode As System.Windows.Forms.MenuItem
    Friend WithEvents MenuItem3 As System.Windows.Forms.MenuItem
    Friend WithEvents mnuBothMale As System.Windows.Forms.MenuItem
    Friend WithEvents mnuBothFemale As System.Windows.Forms.MenuItem
    Friend WithEvents mnuBothDontCare As System.Windows.Forms.MenuItem
    Friend WithEvents mnuStreetName As System.Windows.Forms.MenuItem
    Friend WithEvents mnuStreetType As System.Windows.Forms.MenuItem
    Friend WithEvents mnuCityName As System.Windows.Forms.MenuItem
    Friend WithEvents mnuStateName As System.Windows.Forms.MenuItem
    Friend WithEvents mnuStateCode As System.Windows.Forms.MenuItem
    Friend WithEvents mnuZipCode As System.Windows.Forms.MenuItem
    Friend WithEvents mnuUniversityName As System.Windows.Forms.MenuItem
    Friend WithEvents mnuEmailAddress As System.Windows.Forms.MenuItem
    Friend WithEvents mnuDomain As System.Windows.Forms.MenuItem
    Friend WithEvents mnuStreetAbbr As System.Windows.Forms.MenuItem
    Friend WithEvents mnuLiteralPercent As System.Windows.Forms.MenuItem
    Friend WithEvents MenuItem4 As System.Windows.Forms.MenuItem
    Friend WithEvents mnuHelp As System.Windows.Forms.MenuItem
    Friend WithEvents mnuPreDefinedFormats As System.Windows.Forms.MenuItem
    Friend WithEvents mnuPDFPhoneNumber As System.Windows.Forms.MenuItem
    Friend WithEvents mnuPDFAddress As System.Windows.Forms.MenuItem
    Friend WithEvents mnuPDFSSN As System.Windows.Forms.MenuItem
    Friend WithEvents mnuPDFCityStateZip As System.Windows.Forms.MenuItem

    Private Sub InitializeComponent()
        Me.DetectUrls = False

    End Sub

#End Region

End Class
