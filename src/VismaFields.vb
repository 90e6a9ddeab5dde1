''' <summary>
''' The Visma fields offered for each object type, a row per field: mandatory, ADK field number and
''' the name shown to the user.
''' </summary>
Module VismaFields
    Public customerFields(,) As Object = {
        {True, 1, "Kundnummer"},
        {True, 2, "Namn"},
        {False, 3, "Adress"},
        {False, 4, "Postnummer"},
        {False, 5, "Ort"},
        {False, 6, "Kreditgräns"},
        {False, 7, "Spärrad"},
        {False, 8, "Kund sedan"}
    }

    Public supplierFields(,) As Object = {
        {True, 1, "Leverantörsnummer"},
        {True, 2, "Namn"},
        {False, 3, "Adress"},
        {False, 4, "Postnummer"},
        {False, 5, "Ort"},
        {False, 6, "Bankgiro"},
        {False, 7, "Betalningsvillkor (dagar)"},
        {False, 8, "Spärrad"},
        {False, 9, "Leverantör sedan"}
    }

    Public articleFields(,) As Object = {
        {True, 1, "Artikelnummer"},
        {True, 2, "Benämning"},
        {False, 3, "Enhet"},
        {False, 4, "Inköpspris"},
        {False, 5, "Lagerartikel"},
        {False, 6, "Senast inventerad"}
    }

    Public priceFields(,) As Object = {
        {True, 1, "Artikelnummer"},
        {True, 2, "Prislista"},
        {True, 3, "Pris"},
        {False, 4, "Inklusive moms"},
        {False, 5, "Giltig från"}
    }
End Module
