''' <summary>
''' One reference entry per jurisdiction and currency pair. The class is both the entry type and the
''' holder of the built-in list, so the parameterless constructor that the object initializers below
''' rely on must stay available. Adding a constructor with parameters would remove the implicit one
''' and break every entry in the list.
''' </summary>
Public Class DivisaEjemplos
    ''' <summary>
    ''' Built once, before the class is first used, from an array whose entries the List constructor
    ''' copies in the order they are written. The field is Public Shared and not ReadOnly, so any
    ''' caller can add, remove or replace entries, and every other reader sees the change. The order
    ''' is not strictly alphabetical (Afganistan comes before Acrotiri), so code that needs sorted
    ''' entries must sort them itself. Jurisdiccion is not unique: "Santa Elena, Ascension y Tristan
    ''' de Acuña" appears twice, first with GBP and then with SHP, so a lookup that takes the first
    ''' match by that name returns the GBP entry.
    ''' </summary>
    Public Shared ListaEjemploDivisas As List(Of DivisaEjemplos) = New List(Of DivisaEjemplos)(
    {
    New DivisaEjemplos() With {.Jurisdiccion = "Abjasia", .NombreDivisa = "Rublo ruso", .UnidadDivisa = "RUB", .Simbolo = "₽"},
New DivisaEjemplos() With {.Jurisdiccion = "Afganistan", .NombreDivisa = "Afgani", .UnidadDivisa = "AFN", .Simbolo = "؋"},
New DivisaEjemplos() With {.Jurisdiccion = "Acrotiri y Dhekelia", .NombreDivisa = "Euro", .UnidadDivisa = "EUR", .Simbolo = "€"},
New DivisaEjemplos() With {.Jurisdiccion = "Åland", .NombreDivisa = "Euro", .UnidadDivisa = "EUR", .Simbolo = "€"},
New DivisaEjemplos() With {.Jurisdiccion = "Albania", .NombreDivisa = "Lek", .UnidadDivisa = "ALL", .Simbolo = "L"},
New DivisaEjemplos() With {.Jurisdiccion = "Aerica", .NombreDivisa = "Solari", .UnidadDivisa = "—", .Simbolo = "ƺ"},
New DivisaEjemplos() With {.Jurisdiccion = "Alemania", .NombreDivisa = "Euro", .UnidadDivisa = "EUR", .Simbolo = "€"},
New DivisaEjemplos() With {.Jurisdiccion = "Andorra", .NombreDivisa = "Euro", .UnidadDivisa = "EUR", .Simbolo = "€"},
New DivisaEjemplos() With {.Jurisdiccion = "Arabia Saudita", .NombreDivisa = "Riyal", .UnidadDivisa = "SAR", .Simbolo = "﷼"},
New DivisaEjemplos() With {.Jurisdiccion = "Argentina", .NombreDivisa = "Peso", .UnidadDivisa = "ARS", .Simbolo = "$"},
New DivisaEjemplos() With {.Jurisdiccion = "Aruba", .NombreDivisa = "Florin arubeño", .UnidadDivisa = "AWG", .Simbolo = "ƒ"},
New DivisaEjemplos() With {.Jurisdiccion = "Atolon Palmyra", .NombreDivisa = "Dolar estadounidense", .UnidadDivisa = "USD", .Simbolo = "$"},
New DivisaEjemplos() With {.Jurisdiccion = "Austria", .NombreDivisa = "Euro", .UnidadDivisa = "EUR", .Simbolo = "€"},
New DivisaEjemplos() With {.Jurisdiccion = "Ayaria", .NombreDivisa = "Lari georgiano", .UnidadDivisa = "GEL", .Simbolo = "₾"},
New DivisaEjemplos() With {.Jurisdiccion = "Azad Kashmir", .NombreDivisa = "Rupia pakistani", .UnidadDivisa = "PKR", .Simbolo = "₨"},
New DivisaEjemplos() With {.Jurisdiccion = "Azerbaiyan", .NombreDivisa = "Manat azerbaiyano", .UnidadDivisa = "AZN", .Simbolo = "ман"},
New DivisaEjemplos() With {.Jurisdiccion = "Azores", .NombreDivisa = "Euro", .UnidadDivisa = "EUR", .Simbolo = "€"},
New DivisaEjemplos() With {.Jurisdiccion = "Belgica", .NombreDivisa = "Euro", .UnidadDivisa = "EUR", .Simbolo = "€"},
New DivisaEjemplos() With {.Jurisdiccion = "Bielorrusia", .NombreDivisa = "Rublo bielorruso", .UnidadDivisa = "BYN", .Simbolo = "Br"},
New DivisaEjemplos() With {.Jurisdiccion = "Bolivia", .NombreDivisa = "Bolviano", .UnidadDivisa = "BOB", .Simbolo = "$b"},
New DivisaEjemplos() With {.Jurisdiccion = "Bonaire", .NombreDivisa = "Dolar estadounidense", .UnidadDivisa = "USD", .Simbolo = "$"},
New DivisaEjemplos() With {.Jurisdiccion = "Bosnia y Herzegovina", .NombreDivisa = "Marco Convertible", .UnidadDivisa = "BAM", .Simbolo = "KM"},
New DivisaEjemplos() With {.Jurisdiccion = "Botsuana", .NombreDivisa = "Pula", .UnidadDivisa = "BWP", .Simbolo = "P"},
New DivisaEjemplos() With {.Jurisdiccion = "Bougainville", .NombreDivisa = "Kina", .UnidadDivisa = "PGK", .Simbolo = "K"},
New DivisaEjemplos() With {.Jurisdiccion = "Brasil", .NombreDivisa = "Real", .UnidadDivisa = "BRL", .Simbolo = "R$"},
New DivisaEjemplos() With {.Jurisdiccion = "Brunei", .NombreDivisa = "Dolar de Brunei", .UnidadDivisa = "BND", .Simbolo = "B$"},
New DivisaEjemplos() With {.Jurisdiccion = "Bulgaria", .NombreDivisa = "Lev", .UnidadDivisa = "BGN", .Simbolo = "лв"},
New DivisaEjemplos() With {.Jurisdiccion = "Butan", .NombreDivisa = "Ngultrum", .UnidadDivisa = "BTN", .Simbolo = "Nu."},
New DivisaEjemplos() With {.Jurisdiccion = "Camboya", .NombreDivisa = "Riel", .UnidadDivisa = "KHR", .Simbolo = "៛"},
New DivisaEjemplos() With {.Jurisdiccion = "Canarias", .NombreDivisa = "Euro", .UnidadDivisa = "EUR", .Simbolo = "€"},
New DivisaEjemplos() With {.Jurisdiccion = "Catar", .NombreDivisa = "Riyal", .UnidadDivisa = "QAR", .Simbolo = "﷼"},
New DivisaEjemplos() With {.Jurisdiccion = "Ceuta", .NombreDivisa = "Euro", .UnidadDivisa = "EUR", .Simbolo = "€"},
New DivisaEjemplos() With {.Jurisdiccion = "Chile", .NombreDivisa = "Peso", .UnidadDivisa = "CLP", .Simbolo = "$"},
New DivisaEjemplos() With {.Jurisdiccion = "China", .NombreDivisa = "Yuan, Renminbi", .UnidadDivisa = "CNY", .Simbolo = "¥"},
New DivisaEjemplos() With {.Jurisdiccion = "Chipre", .NombreDivisa = "Euro", .UnidadDivisa = "EUR", .Simbolo = "€"},
New DivisaEjemplos() With {.Jurisdiccion = "Cisjordania", .NombreDivisa = "Nuevo sequel", .UnidadDivisa = "ILS", .Simbolo = "₪"},
New DivisaEjemplos() With {.Jurisdiccion = "Ciudad del Vaticano", .NombreDivisa = "Euro", .UnidadDivisa = "EUR", .Simbolo = "€"},
New DivisaEjemplos() With {.Jurisdiccion = "Colombia", .NombreDivisa = "Peso", .UnidadDivisa = "COP", .Simbolo = "$"},
New DivisaEjemplos() With {.Jurisdiccion = "Corea del Norte", .NombreDivisa = "Won", .UnidadDivisa = "KPW", .Simbolo = "₩"},
New DivisaEjemplos() With {.Jurisdiccion = "Corea del Sur", .NombreDivisa = "Won", .UnidadDivisa = "KRW", .Simbolo = "₩"},
New DivisaEjemplos() With {.Jurisdiccion = "Costa Rica", .NombreDivisa = "Colon", .UnidadDivisa = "CRC", .Simbolo = "₡"},
New DivisaEjemplos() With {.Jurisdiccion = "Croacia", .NombreDivisa = "Kuna", .UnidadDivisa = "HRK", .Simbolo = "kn"},
New DivisaEjemplos() With {.Jurisdiccion = "Cuba", .NombreDivisa = "Peso", .UnidadDivisa = "CUP", .Simbolo = "₱"},
New DivisaEjemplos() With {.Jurisdiccion = "Dinamarca", .NombreDivisa = "Corona", .UnidadDivisa = "DKK", .Simbolo = "kr"},
New DivisaEjemplos() With {.Jurisdiccion = "Ecuador", .NombreDivisa = "Dolar estadounidense", .UnidadDivisa = "USD", .Simbolo = "$"},
New DivisaEjemplos() With {.Jurisdiccion = "Egipto", .NombreDivisa = "Libra", .UnidadDivisa = "EGP", .Simbolo = "£"},
New DivisaEjemplos() With {.Jurisdiccion = "El Salvador", .NombreDivisa = "Colon", .UnidadDivisa = "SVC", .Simbolo = "$"},
New DivisaEjemplos() With {.Jurisdiccion = "Emiratos arabes Unidos", .NombreDivisa = "Dirham", .UnidadDivisa = "AED", .Simbolo = "د.إ"},
New DivisaEjemplos() With {.Jurisdiccion = "Escocia", .NombreDivisa = "Libra esterlina", .UnidadDivisa = "GBP", .Simbolo = "£"},
New DivisaEjemplos() With {.Jurisdiccion = "Eslovaquia", .NombreDivisa = "Euro", .UnidadDivisa = "EUR", .Simbolo = "€"},
New DivisaEjemplos() With {.Jurisdiccion = "Eslovenia", .NombreDivisa = "Euro", .UnidadDivisa = "EUR", .Simbolo = "€"},
New DivisaEjemplos() With {.Jurisdiccion = "España", .NombreDivisa = "Euro", .UnidadDivisa = "EUR", .Simbolo = "€"},
New DivisaEjemplos() With {.Jurisdiccion = "Estados Unidos de America", .NombreDivisa = "Dolar estadounidense", .UnidadDivisa = "USD", .Simbolo = "$"},
New DivisaEjemplos() With {.Jurisdiccion = "Estonia", .NombreDivisa = "Euro", .UnidadDivisa = "EUR", .Simbolo = "€"},
New DivisaEjemplos() With {.Jurisdiccion = "Esuatini", .NombreDivisa = "Lilangeni", .UnidadDivisa = "SZL", .Simbolo = "L"},
New DivisaEjemplos() With {.Jurisdiccion = "Filipinas", .NombreDivisa = "Peso", .UnidadDivisa = "PHP", .Simbolo = "₱"},
New DivisaEjemplos() With {.Jurisdiccion = "Finlandia", .NombreDivisa = "Euro", .UnidadDivisa = "EUR", .Simbolo = "€"},
New DivisaEjemplos() With {.Jurisdiccion = "Francia", .NombreDivisa = "Euro", .UnidadDivisa = "EUR", .Simbolo = "€"},
New DivisaEjemplos() With {.Jurisdiccion = "Franja de Gaza", .NombreDivisa = "Nuevo sequel", .UnidadDivisa = "ILS", .Simbolo = "₪"},
New DivisaEjemplos() With {.Jurisdiccion = "Gagauzia", .NombreDivisa = "Leu moldavo", .UnidadDivisa = "MDL", .Simbolo = "L"},
New DivisaEjemplos() With {.Jurisdiccion = "Gambia", .NombreDivisa = "Dalasi", .UnidadDivisa = "GMD", .Simbolo = "D"},
New DivisaEjemplos() With {.Jurisdiccion = "Georgia", .NombreDivisa = "Lari georgiano", .UnidadDivisa = "GEL", .Simbolo = "₾"},
New DivisaEjemplos() With {.Jurisdiccion = "Ghana", .NombreDivisa = "Cedi", .UnidadDivisa = "GHS", .Simbolo = "¢"},
New DivisaEjemplos() With {.Jurisdiccion = "Gibraltar", .NombreDivisa = "Libra gibraltareña", .UnidadDivisa = "GIP", .Simbolo = "£"},
New DivisaEjemplos() With {.Jurisdiccion = "Grecia", .NombreDivisa = "Euro", .UnidadDivisa = "EUR", .Simbolo = "€"},
New DivisaEjemplos() With {.Jurisdiccion = "Groenlandia", .NombreDivisa = "Corona", .UnidadDivisa = "DKK", .Simbolo = "kr"},
New DivisaEjemplos() With {.Jurisdiccion = "Guadalupe", .NombreDivisa = "Euro", .UnidadDivisa = "EUR", .Simbolo = "€"},
New DivisaEjemplos() With {.Jurisdiccion = "Guam", .NombreDivisa = "Dolar estadounidense", .UnidadDivisa = "USD", .Simbolo = "$"},
New DivisaEjemplos() With {.Jurisdiccion = "Guatemala", .NombreDivisa = "Quetzal", .UnidadDivisa = "GTQ", .Simbolo = "Q"},
New DivisaEjemplos() With {.Jurisdiccion = "Guayana Francesa", .NombreDivisa = "Euro", .UnidadDivisa = "EUR", .Simbolo = "€"},
New DivisaEjemplos() With {.Jurisdiccion = "Guernsey", .NombreDivisa = "Libra de Guernsey", .UnidadDivisa = "GGP", .Simbolo = "£"},
New DivisaEjemplos() With {.Jurisdiccion = "Honduras", .NombreDivisa = "Lempira", .UnidadDivisa = "HNL", .Simbolo = "L"},
New DivisaEjemplos() With {.Jurisdiccion = "Hungria", .NombreDivisa = "Forinto", .UnidadDivisa = "HUF", .Simbolo = "Ft"},
New DivisaEjemplos() With {.Jurisdiccion = "Imperio de Atlantium", .NombreDivisa = "Solido imperial", .UnidadDivisa = "—", .Simbolo = "—"},
New DivisaEjemplos() With {.Jurisdiccion = "India", .NombreDivisa = "Rupia", .UnidadDivisa = "INR", .Simbolo = "₹"},
New DivisaEjemplos() With {.Jurisdiccion = "Indonesia", .NombreDivisa = "Rupia", .UnidadDivisa = "IDR", .Simbolo = "Rp"},
New DivisaEjemplos() With {.Jurisdiccion = "Irak", .NombreDivisa = "Dinar", .UnidadDivisa = "IQD", .Simbolo = "د.ع"},
New DivisaEjemplos() With {.Jurisdiccion = "Iran", .NombreDivisa = "Rial", .UnidadDivisa = "IRR", .Simbolo = "﷼"},
New DivisaEjemplos() With {.Jurisdiccion = "Irlanda", .NombreDivisa = "Euro", .UnidadDivisa = "EUR", .Simbolo = "€"},
New DivisaEjemplos() With {.Jurisdiccion = "Irlanda del Norte", .NombreDivisa = "Libra esterlina", .UnidadDivisa = "GBP", .Simbolo = "£"},
New DivisaEjemplos() With {.Jurisdiccion = "Isla de Man", .NombreDivisa = "Libra manesa", .UnidadDivisa = "IMP", .Simbolo = "£"},
New DivisaEjemplos() With {.Jurisdiccion = "Isla de Pascua", .NombreDivisa = "Peso", .UnidadDivisa = "CLP", .Simbolo = "$"},
New DivisaEjemplos() With {.Jurisdiccion = "Isla Wake", .NombreDivisa = "Dolar estadounidense", .UnidadDivisa = "USD", .Simbolo = "$"},
New DivisaEjemplos() With {.Jurisdiccion = "Islandia", .NombreDivisa = "Corona", .UnidadDivisa = "ISK", .Simbolo = "kr"},
New DivisaEjemplos() With {.Jurisdiccion = "Islas Alhucemas", .NombreDivisa = "Euro", .UnidadDivisa = "EUR", .Simbolo = "€"},
New DivisaEjemplos() With {.Jurisdiccion = "Islas Baleares", .NombreDivisa = "Euro", .UnidadDivisa = "EUR", .Simbolo = "€"},
New DivisaEjemplos() With {.Jurisdiccion = "Islas Chafarinas", .NombreDivisa = "Euro", .UnidadDivisa = "EUR", .Simbolo = "€"},
New DivisaEjemplos() With {.Jurisdiccion = "Islas Feroe", .NombreDivisa = "Corona feroesa", .UnidadDivisa = "DKK", .Simbolo = "kr"},
New DivisaEjemplos() With {.Jurisdiccion = "Islas Georgias del Sur y Sandwich del Sur", .NombreDivisa = "Libra esterlina", .UnidadDivisa = "GBP", .Simbolo = "£"},
New DivisaEjemplos() With {.Jurisdiccion = "Islas Malvinas", .NombreDivisa = "Libra malvinense", .UnidadDivisa = "FKP", .Simbolo = "£"},
New DivisaEjemplos() With {.Jurisdiccion = "Islas Marianas del Norte", .NombreDivisa = "Dolar estadounidense", .UnidadDivisa = "USD", .Simbolo = "$"},
New DivisaEjemplos() With {.Jurisdiccion = "Islas Salomon", .NombreDivisa = "Dolar de las Islas Salomon", .UnidadDivisa = "SBD", .Simbolo = "SI$"},
New DivisaEjemplos() With {.Jurisdiccion = "Islas Turcas y Caicos", .NombreDivisa = "Dolar estadounidense", .UnidadDivisa = "USD", .Simbolo = "$"},
New DivisaEjemplos() With {.Jurisdiccion = "Islas Virgenes Britanicas", .NombreDivisa = "Dolar estadounidense", .UnidadDivisa = "USD", .Simbolo = "$"},
New DivisaEjemplos() With {.Jurisdiccion = "Islas Virgenes de los EE. UU.", .NombreDivisa = "Dolar estadounidense", .UnidadDivisa = "USD", .Simbolo = "$"},
New DivisaEjemplos() With {.Jurisdiccion = "Israel", .NombreDivisa = "Nuevo sequel", .UnidadDivisa = "ILS", .Simbolo = "₪"},
New DivisaEjemplos() With {.Jurisdiccion = "Italia", .NombreDivisa = "Euro", .UnidadDivisa = "EUR", .Simbolo = "€"},
New DivisaEjemplos() With {.Jurisdiccion = "Japon", .NombreDivisa = "Yen", .UnidadDivisa = "JPY", .Simbolo = "¥"},
New DivisaEjemplos() With {.Jurisdiccion = "Jersey", .NombreDivisa = "Libra de Jersey", .UnidadDivisa = "JEP", .Simbolo = "£"},
New DivisaEjemplos() With {.Jurisdiccion = "Jordania", .NombreDivisa = "Dinar", .UnidadDivisa = "JOD", .Simbolo = "JD"},
New DivisaEjemplos() With {.Jurisdiccion = "Kazajistan", .NombreDivisa = "Tenge", .UnidadDivisa = "KZT", .Simbolo = "₸"},
New DivisaEjemplos() With {.Jurisdiccion = "Kirguistan", .NombreDivisa = "Som", .UnidadDivisa = "KGS", .Simbolo = "лв"},
New DivisaEjemplos() With {.Jurisdiccion = "Kiribati", .NombreDivisa = "Dolar de Kiribati", .UnidadDivisa = "KID", .Simbolo = "$"},
New DivisaEjemplos() With {.Jurisdiccion = "Kosovo", .NombreDivisa = "Euro", .UnidadDivisa = "EUR", .Simbolo = "€"},
New DivisaEjemplos() With {.Jurisdiccion = "Laos", .NombreDivisa = "Kip", .UnidadDivisa = "LAK", .Simbolo = "₭"},
New DivisaEjemplos() With {.Jurisdiccion = "Letonia", .NombreDivisa = "Euro", .UnidadDivisa = "EUR", .Simbolo = "€"},
New DivisaEjemplos() With {.Jurisdiccion = "Libano", .NombreDivisa = "Libra", .UnidadDivisa = "LBP", .Simbolo = "£"},
New DivisaEjemplos() With {.Jurisdiccion = "Liberland", .NombreDivisa = "Merit", .UnidadDivisa = "LLM", .Simbolo = "LLM"},
New DivisaEjemplos() With {.Jurisdiccion = "Lituania", .NombreDivisa = "Euro", .UnidadDivisa = "EUR", .Simbolo = "€"},
New DivisaEjemplos() With {.Jurisdiccion = "Luxemburgo", .NombreDivisa = "Euro", .UnidadDivisa = "EUR", .Simbolo = "€"},
New DivisaEjemplos() With {.Jurisdiccion = "Macedonia del Norte", .NombreDivisa = "Denar", .UnidadDivisa = "MKD", .Simbolo = "ден"},
New DivisaEjemplos() With {.Jurisdiccion = "Madagascar", .NombreDivisa = "Ariary", .UnidadDivisa = "MGA", .Simbolo = "Ar"},
New DivisaEjemplos() With {.Jurisdiccion = "Madeira", .NombreDivisa = "Euro", .UnidadDivisa = "EUR", .Simbolo = "€"},
New DivisaEjemplos() With {.Jurisdiccion = "Malasia", .NombreDivisa = "Ringgit", .UnidadDivisa = "MYR", .Simbolo = "RM"},
New DivisaEjemplos() With {.Jurisdiccion = "Malaui", .NombreDivisa = "Kwacha", .UnidadDivisa = "MWK", .Simbolo = "MK"},
New DivisaEjemplos() With {.Jurisdiccion = "Malta", .NombreDivisa = "Euro", .UnidadDivisa = "EUR", .Simbolo = "€"},
New DivisaEjemplos() With {.Jurisdiccion = "Marruecos", .NombreDivisa = "Dirham", .UnidadDivisa = "MAD", .Simbolo = "DH"},
New DivisaEjemplos() With {.Jurisdiccion = "Martinica", .NombreDivisa = "Euro", .UnidadDivisa = "EUR", .Simbolo = "€"},
New DivisaEjemplos() With {.Jurisdiccion = "Mauricio", .NombreDivisa = "Rupia", .UnidadDivisa = "MUR", .Simbolo = "₨"},
New DivisaEjemplos() With {.Jurisdiccion = "Mauritania", .NombreDivisa = "Ouguiya", .UnidadDivisa = "MRO", .Simbolo = "UM"},
New DivisaEjemplos() With {.Jurisdiccion = "Mayotte", .NombreDivisa = "Euro", .UnidadDivisa = "EUR", .Simbolo = "€"},
New DivisaEjemplos() With {.Jurisdiccion = "Melilla", .NombreDivisa = "Euro", .UnidadDivisa = "EUR", .Simbolo = "€"},
New DivisaEjemplos() With {.Jurisdiccion = "Mexico", .NombreDivisa = "Peso", .UnidadDivisa = "MXN", .Simbolo = "$"},
New DivisaEjemplos() With {.Jurisdiccion = "Moldavia", .NombreDivisa = "Leu moldavo", .UnidadDivisa = "MDL", .Simbolo = "L"},
New DivisaEjemplos() With {.Jurisdiccion = "Monaco", .NombreDivisa = "Euro", .UnidadDivisa = "EUR", .Simbolo = "€"},
New DivisaEjemplos() With {.Jurisdiccion = "Mongolia", .NombreDivisa = "Tughrik", .UnidadDivisa = "MNT", .Simbolo = "₮"},
New DivisaEjemplos() With {.Jurisdiccion = "Montenegro", .NombreDivisa = "Euro", .UnidadDivisa = "EUR", .Simbolo = "€"},
New DivisaEjemplos() With {.Jurisdiccion = "Mozambique", .NombreDivisa = "Metical", .UnidadDivisa = "MZN", .Simbolo = "MT"},
New DivisaEjemplos() With {.Jurisdiccion = "Nepal", .NombreDivisa = "Rupia", .UnidadDivisa = "NPR", .Simbolo = "₨"},
New DivisaEjemplos() With {.Jurisdiccion = "Nicaragua", .NombreDivisa = "Cordoba", .UnidadDivisa = "NIO", .Simbolo = "C$"},
New DivisaEjemplos() With {.Jurisdiccion = "Nigeria", .NombreDivisa = "Naira", .UnidadDivisa = "NGN", .Simbolo = "₦"},
New DivisaEjemplos() With {.Jurisdiccion = "Noruega", .NombreDivisa = "Corona", .UnidadDivisa = "NOK", .Simbolo = "kr"},
New DivisaEjemplos() With {.Jurisdiccion = "Nueva Caledonia", .NombreDivisa = "Franco CFP", .UnidadDivisa = "XPF", .Simbolo = "F"},
New DivisaEjemplos() With {.Jurisdiccion = "Oman", .NombreDivisa = "Rial", .UnidadDivisa = "OMR", .Simbolo = "﷼"},
New DivisaEjemplos() With {.Jurisdiccion = "Osetia del Sur", .NombreDivisa = "Rublo ruso", .UnidadDivisa = "RUB", .Simbolo = "₽"},
New DivisaEjemplos() With {.Jurisdiccion = "Paises Bajos", .NombreDivisa = "Euro", .UnidadDivisa = "EUR", .Simbolo = "€"},
New DivisaEjemplos() With {.Jurisdiccion = "Pakistan", .NombreDivisa = "Rupia pakistani", .UnidadDivisa = "PKR", .Simbolo = "₨"},
New DivisaEjemplos() With {.Jurisdiccion = "Panama", .NombreDivisa = "Balboa", .UnidadDivisa = "PAB", .Simbolo = "B/."},
New DivisaEjemplos() With {.Jurisdiccion = "Papua Nueva Guinea", .NombreDivisa = "Kina", .UnidadDivisa = "PGK", .Simbolo = "K"},
New DivisaEjemplos() With {.Jurisdiccion = "Paraguay", .NombreDivisa = "Guarani", .UnidadDivisa = "PYG", .Simbolo = "₲"},
New DivisaEjemplos() With {.Jurisdiccion = "Peñon de Velez de la Gomera", .NombreDivisa = "Euro", .UnidadDivisa = "EUR", .Simbolo = "€"},
New DivisaEjemplos() With {.Jurisdiccion = "Peru", .NombreDivisa = "Sol", .UnidadDivisa = "PEN", .Simbolo = "S/"},
New DivisaEjemplos() With {.Jurisdiccion = "Polinesia Francesa", .NombreDivisa = "Franco CFP", .UnidadDivisa = "XPF", .Simbolo = "F"},
New DivisaEjemplos() With {.Jurisdiccion = "Polonia", .NombreDivisa = "Zloty", .UnidadDivisa = "PLN", .Simbolo = "zł"},
New DivisaEjemplos() With {.Jurisdiccion = "Portugal", .NombreDivisa = "Euro", .UnidadDivisa = "EUR", .Simbolo = "€"},
New DivisaEjemplos() With {.Jurisdiccion = "Principado de Sealand", .NombreDivisa = "Dolar de Sealand", .UnidadDivisa = "—", .Simbolo = "—"},
New DivisaEjemplos() With {.Jurisdiccion = "Puerto Rico", .NombreDivisa = "Dolar estadounidense", .UnidadDivisa = "USD", .Simbolo = "$"},
New DivisaEjemplos() With {.Jurisdiccion = "Reino Unido", .NombreDivisa = "Libra esterlina", .UnidadDivisa = "GBP", .Simbolo = "£"},
New DivisaEjemplos() With {.Jurisdiccion = "Republica arabe Saharaui Democratica", .NombreDivisa = "Peseta saharaui", .UnidadDivisa = "EHP", .Simbolo = "Pts"},
New DivisaEjemplos() With {.Jurisdiccion = "Republica Checa", .NombreDivisa = "Corona", .UnidadDivisa = "CZK", .Simbolo = "Kč"},
New DivisaEjemplos() With {.Jurisdiccion = "Republica Dominicana", .NombreDivisa = "Peso", .UnidadDivisa = "DOP", .Simbolo = "RD$"},
New DivisaEjemplos() With {.Jurisdiccion = "Republica Popular de Donetsk", .NombreDivisa = "Rublo ruso", .UnidadDivisa = "RUB", .Simbolo = "₽"},
New DivisaEjemplos() With {.Jurisdiccion = "Republica Popular de Lugansk", .NombreDivisa = "Rublo ruso", .UnidadDivisa = "RUB", .Simbolo = "₽"},
New DivisaEjemplos() With {.Jurisdiccion = "Reunion", .NombreDivisa = "Euro", .UnidadDivisa = "EUR", .Simbolo = "€"},
New DivisaEjemplos() With {.Jurisdiccion = "Rumania", .NombreDivisa = "Nuevo Leu", .UnidadDivisa = "RON", .Simbolo = "lei"},
New DivisaEjemplos() With {.Jurisdiccion = "Rusia", .NombreDivisa = "Rublo ruso", .UnidadDivisa = "RUB", .Simbolo = "₽"},
New DivisaEjemplos() With {.Jurisdiccion = "Saba", .NombreDivisa = "Dolar estadounidense", .UnidadDivisa = "USD", .Simbolo = "$"},
New DivisaEjemplos() With {.Jurisdiccion = "Samoa Americana", .NombreDivisa = "Dolar estadounidense", .UnidadDivisa = "USD", .Simbolo = "$"},
New DivisaEjemplos() With {.Jurisdiccion = "San Bartolome", .NombreDivisa = "Euro", .UnidadDivisa = "EUR", .Simbolo = "€"},
New DivisaEjemplos() With {.Jurisdiccion = "San Marino", .NombreDivisa = "Euro", .UnidadDivisa = "EUR", .Simbolo = "€"},
New DivisaEjemplos() With {.Jurisdiccion = "San Martin (Francia)", .NombreDivisa = "Euro", .UnidadDivisa = "EUR", .Simbolo = "€"},
New DivisaEjemplos() With {.Jurisdiccion = "San Pedro y Miquelon", .NombreDivisa = "Euro", .UnidadDivisa = "EUR", .Simbolo = "€"},
New DivisaEjemplos() With {.Jurisdiccion = "Santa Elena, Ascension y Tristan de Acuña", .NombreDivisa = "Libra esterlina", .UnidadDivisa = "GBP", .Simbolo = "£"},
New DivisaEjemplos() With {.Jurisdiccion = "Santa Elena, Ascension y Tristan de Acuña", .NombreDivisa = "Libra de Santa Helena", .UnidadDivisa = "SHP", .Simbolo = "£"},
New DivisaEjemplos() With {.Jurisdiccion = "Santo Tome y Principe", .NombreDivisa = "Dobra", .UnidadDivisa = "STD", .Simbolo = "Db"},
New DivisaEjemplos() With {.Jurisdiccion = "Serbia", .NombreDivisa = "Dinar", .UnidadDivisa = "RSD", .Simbolo = "Дин."},
New DivisaEjemplos() With {.Jurisdiccion = "Seychelles", .NombreDivisa = "Rupia", .UnidadDivisa = "SCR", .Simbolo = "₨"},
New DivisaEjemplos() With {.Jurisdiccion = "Siria", .NombreDivisa = "Libra", .UnidadDivisa = "SYP", .Simbolo = "£"},
New DivisaEjemplos() With {.Jurisdiccion = "Somalia", .NombreDivisa = "Chelin somali", .UnidadDivisa = "SOS", .Simbolo = "S"},
New DivisaEjemplos() With {.Jurisdiccion = "Somalilandia", .NombreDivisa = "Chelin somalilandes", .UnidadDivisa = "SLS", .Simbolo = "Sl. Sh."},
New DivisaEjemplos() With {.Jurisdiccion = "Sri Lanka", .NombreDivisa = "Rupia", .UnidadDivisa = "LKR", .Simbolo = "₨"},
New DivisaEjemplos() With {.Jurisdiccion = "Sudafrica", .NombreDivisa = "Rand", .UnidadDivisa = "ZAR", .Simbolo = "R"},
New DivisaEjemplos() With {.Jurisdiccion = "Suecia", .NombreDivisa = "Corona", .UnidadDivisa = "SEK", .Simbolo = "kr"},
New DivisaEjemplos() With {.Jurisdiccion = "Suiza", .NombreDivisa = "Franco", .UnidadDivisa = "CHF", .Simbolo = "CHF"},
New DivisaEjemplos() With {.Jurisdiccion = "Surinam", .NombreDivisa = "Dolar surinames", .UnidadDivisa = "SRD", .Simbolo = "$"},
New DivisaEjemplos() With {.Jurisdiccion = "Tailandia", .NombreDivisa = "Baht", .UnidadDivisa = "THB", .Simbolo = "฿"},
New DivisaEjemplos() With {.Jurisdiccion = "Taiwan", .NombreDivisa = "Nuevo Dolar", .UnidadDivisa = "TWD", .Simbolo = "NT$"},
New DivisaEjemplos() With {.Jurisdiccion = "Territorio Antartico Britanico", .NombreDivisa = "Libra esterlina", .UnidadDivisa = "GBP", .Simbolo = "£"},
New DivisaEjemplos() With {.Jurisdiccion = "Territorio Britanico del Oceano indico", .NombreDivisa = "Libra esterlina", .UnidadDivisa = "GBP", .Simbolo = "£"},
New DivisaEjemplos() With {.Jurisdiccion = "Tierras Australes y Antarticas Francesas", .NombreDivisa = "Euro", .UnidadDivisa = "EUR", .Simbolo = "€"},
New DivisaEjemplos() With {.Jurisdiccion = "Timor Oriental", .NombreDivisa = "Dolar estadounidense", .UnidadDivisa = "USD", .Simbolo = "$"},
New DivisaEjemplos() With {.Jurisdiccion = "Trinidad y Tobago", .NombreDivisa = "Dolar", .UnidadDivisa = "TTD", .Simbolo = "TT$"},
New DivisaEjemplos() With {.Jurisdiccion = "Turkmenistan", .NombreDivisa = "Nuevo Manat", .UnidadDivisa = "TMT", .Simbolo = "T"},
New DivisaEjemplos() With {.Jurisdiccion = "Turquia", .NombreDivisa = "Lira", .UnidadDivisa = "TRY", .Simbolo = "₺"},
New DivisaEjemplos() With {.Jurisdiccion = "Tuvalu", .NombreDivisa = "Dolar tuvaluano", .UnidadDivisa = "TVD", .Simbolo = "$"},
New DivisaEjemplos() With {.Jurisdiccion = "Ucrania", .NombreDivisa = "Hryvnia", .UnidadDivisa = "UAH", .Simbolo = "₴"},
New DivisaEjemplos() With {.Jurisdiccion = "Uruguay", .NombreDivisa = "Peso", .UnidadDivisa = "UYU", .Simbolo = "$U"},
New DivisaEjemplos() With {.Jurisdiccion = "Uzbekistan", .NombreDivisa = "Som", .UnidadDivisa = "UZS", .Simbolo = "лв"},
New DivisaEjemplos() With {.Jurisdiccion = "Venezuela", .NombreDivisa = "Bolívar Soberano", .UnidadDivisa = "VES", .Simbolo = "Bs.S."},
New DivisaEjemplos() With {.Jurisdiccion = "Viet Nam", .NombreDivisa = "Dong", .UnidadDivisa = "VND", .Simbolo = "₫"},
New DivisaEjemplos() With {.Jurisdiccion = "Wallis y Futuna", .NombreDivisa = "Franco CFP", .UnidadDivisa = "XPF", .Simbolo = "F"},
New DivisaEjemplos() With {.Jurisdiccion = "Yemen", .NombreDivisa = "Rial", .UnidadDivisa = "YER", .Simbolo = "﷼"},
New DivisaEjemplos() With {.Jurisdiccion = "Zimbabue", .NombreDivisa = "Dolar", .UnidadDivisa = "ZWD", .Simbolo = "Z$"}
    })

    ''' <summary>
    ''' Name of the country or territory as written in the list. It is matched only as an exact
    ''' string, so spelling, accents and spacing have to agree for a comparison against this value
    ''' to succeed.
    ''' </summary>
    Property Jurisdiccion As String
    ''' <summary>
    ''' Display name of the currency. The same UnidadDivisa can carry different names in different
    ''' entries: DKK appears as both "Corona" and "Corona feroesa". For that reason the name cannot
    ''' be derived from the code, nor the code from the name.
    ''' </summary>
    Property NombreDivisa As String
    ''' <summary>
    ''' Short currency code, usually three letters. "—" marks an entry with no code. The same code
    ''' appears in many entries, so this value identifies a currency but not an entry.
    ''' </summary>
    Property UnidadDivisa As String
    ''' <summary>
    ''' Symbol shown to users. It can be one character, several characters such as "Bs.S." or "Sl.
    ''' Sh.", the code itself such as "CHF", or "—". Some symbols are in right-to-left scripts. When
    ''' those are placed next to left-to-right text, the visible order of the brackets and name can
    ''' differ from the order of characters in the string.
    ''' </summary>
    Property Simbolo As String
    ''' <summary>
    ''' Derived each time it is read and never stored, so it always reflects the current Simbolo and
    ''' NombreDivisa. Being ReadOnly, it cannot be set through an initializer or by data binding.
    ''' Example: Simbolo "€" and NombreDivisa "Euro" give "(€) Euro". Simbolo "—" and NombreDivisa
    ''' "Solido imperial" give "(—) Solido imperial".
    ''' </summary>
    ReadOnly Property SimboloTexto() As String
        Get
            ' A property left as Nothing is interpolated as an empty string. An entry with no
            ' Simbolo therefore yields "() Euro" rather than raising an error, and an entry with
            ' neither value yields "() ". The bracket, space and name order is fixed here. Any
            ' code that splits or parses this text has to change with it.
            Return $"({Simbolo}) {NombreDivisa}"
        End Get
    End Property
End Class
