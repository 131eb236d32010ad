''' <summary>
''' Reads the list, decimal, group, date and time separators and the culture name from the current
''' culture once, when the module is first accessed, so later culture changes are not seen. The
''' gl_sSystem fields take their decimal and group separators from currency formatting and the plain
''' gl_s fields from number formatting, and the two can differ in some cultures.
''' </summary>
Module mod_globalvariable

    Public gl_sSystemListSeparator As String = System.Globalization.CultureInfo.CurrentCulture.TextInfo.ListSeparator
    Public gl_sSystemDecSeparator As String = System.Globalization.CultureInfo.CurrentCulture.NumberFormat.CurrencyDecimalSeparator
    Public gl_sSystemThousSeparator As String = System.Globalization.CultureInfo.CurrentCulture.NumberFormat.CurrencyGroupSeparator
    Public gl_sSystemDateSeparator As String = System.Globalization.CultureInfo.CurrentCulture.DateTimeFormat.DateSeparator
    Public gl_sSystemTimeSeparator As String = System.Globalization.CultureInfo.CurrentCulture.DateTimeFormat.TimeSeparator

    Public gl_sListSeparator As String = System.Globalization.CultureInfo.CurrentCulture.TextInfo.ListSeparator
    Public gl_sDecSeparator As String = System.Globalization.CultureInfo.CurrentCulture.NumberFormat.NumberDecimalSeparator
    Public gl_sThousSeparator As String = System.Globalization.CultureInfo.CurrentCulture.NumberFormat.NumberGroupSeparator
    Public gl_sDateSeparator As String = System.Globalization.CultureInfo.CurrentCulture.DateTimeFormat.DateSeparator
    Public gl_sTimeSeparator As String = System.Globalization.CultureInfo.CurrentCulture.DateTimeFormat.TimeSeparator
    Public gl_sCulture As String = System.Globalization.CultureInfo.CurrentCulture.ToString

End Module
