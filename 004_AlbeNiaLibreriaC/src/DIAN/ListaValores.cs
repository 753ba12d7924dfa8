/*
 * Turns Colombian territorial codes into place names through four static switch lookups.
 * GetDepartamento and GetDepartamentoDs take two-digit department codes; GetMunicipio returns
 * upper-case municipality names and GetMunicipioDs mixed-case ones for five-digit codes. The
 * methods share no state and call nothing else, so each result depends only on the string passed
 * in, and calls can happen in any order. The first two characters of any code GetMunicipio knows
 * are a department code, so GetDepartamento(code.Substring(0, 2)) names its department: "76001"
 * gives "Valle del Cauca" and "CALI". Every miss, null included, returns String.Empty rather than
 * throwing.
 */
using System;

namespace AlbeNia.LibreriaC.DIAN
{
    /// <summary>
    /// Holds only static methods and no fields, so it needs no instance and no setup before a call.
    /// Each method is a fixed mapping from a code string to a display name. The tables are literal
    /// switch statements, so adding or renaming a place means editing the case in each method that
    /// should know it. A municipality added to GetMunicipio but not to GetMunicipioDs returns a
    /// name from one method and String.Empty from the other for the same code.
    /// </summary>
    public static class ListaValores
    {
        /// <summary>
        /// Maps a two-character department code to the department's name in mixed case with
        /// accents, e.g. "05" to "Antioquia" and "76" to "Valle del Cauca". The input must be
        /// exactly the two digits, leading zero included: "5", "005", " 05" and "05 " all miss and
        /// return String.Empty. A caller holding a number can build the key with ToString("D2"), so
        /// 5 becomes "05". For the department of a five-digit municipality code, pass its first two
        /// characters, as "05001" gives "05".
        /// </summary>
        public static string GetDepartamento(string inputString)
        {
            // A C# switch on a string compares with ordinal equality, so matching is exact and
            // culture plays no part; all keys are digits, so letter case never matters here. A
            // null argument matches no case label and goes to default, so null yields String.Empty
            // instead of an exception. Case labels in one switch must differ, so each code maps to
            // one name, and the order the cases are written in has no effect on the result.
            switch (inputString)
            {
                // The cases run alphabetically by department name, not by code: "91" comes first
                // because Amazonas sorts first, and "05" follows. Putting them in numeric order
                // would change nothing for callers, since only one label can match.
                // GetDepartamentoDs repeats the same order and the same strings, so it returns the
                // same name for every key; a change made here has to be made there as well if the
                // two are to keep agreeing.
                case "91":
                    return "Amazonas";

                // Keys with a leading zero are why the parameter is a string and not a number.
                // Converting the integer 5 with ToString gives "5", which falls to default and
                // returns String.Empty, while "05" returns "Antioquia". The same holds for "08",
                // Atlántico. Parsing a code to int and back drops the zero, so keep codes as text
                // throughout, or pad them to two digits before the call.
                case "05":
                    return "Antioquia";

                case "81":
                    return "Arauca";

                case "08":
                    return "Atlántico";

                // Key "11" returns "Bogotá" with no suffix, while GetMunicipio("11001") returns
                // "BOGOTÁ, D.C.", the only municipality under prefix 11. For a Bogotá address the
                // department and municipality strings therefore differ both in case and in the ",
                // D.C." part, so code that tests whether the two names are equal must not count on
                // a match. Cundinamarca, key "25", does not contain 11001.
                case "11":
                    return "Bogotá";

                case "13":
                    return "Bolívar";

                // "Boyacá" is also a municipality name inside this same department:
                // GetMunicipio("15104") returns "BOYACÁ" and GetMunicipioDs gives "Boyacá". A
                // display that joins municipality and department for that code shows the name
                // twice, e.g. "Boyacá, Boyacá". Only the code separates the department from the
                // town, so lookups that search by name meet the ambiguity.
                case "15":
                    return "Boyacá";

                case "17":
                    return "Caldas";

                case "18":
                    return "Caquetá";

                case "85":
                    return "Casanare";

                case "19":
                    return "Cauca";

                case "20":
                    return "Cesar";

                case "27":
                    return "Chocó";

                // "Córdoba" here is the department under key "23". The same word is also a
                // municipality name in three other departments: 13212, 52215 and 63212 all return
                // "CÓRDOBA" from GetMunicipio. A search that matches names without the code can
                // return a department and three towns for one word; keys "23" and the three
                // five-digit codes keep them apart.
                case "23":
                    return "Córdoba";

                case "25":
                    return "Cundinamarca";

                case "94":
                    return "Guainía";

                case "95":
                    return "Guaviare";

                case "41":
                    return "Huila";

                case "44":
                    return "La Guajira";

                case "47":
                    return "Magdalena";

                case "50":
                    return "Meta";

                case "52":
                    return "Nariño";

                case "54":
                    return "Norte de Santander";

                case "86":
                    return "Putumayo";

                case "63":
                    return "Quindío";

                // "Risaralda" is department "66", but GetMunicipio("17616") also returns
                // "RISARALDA", a municipality whose prefix 17 places it in Caldas. Grouping
                // municipalities by name-matching against department names would put 17616 in the
                // wrong department; grouping by the first two characters of the code puts it under
                // "17", which GetDepartamento resolves to "Caldas".
                case "66":
                    return "Risaralda";

                // "88" returns "San Andrés y Providencia", joined with a lower-case "y", and the
                // municipality table has two entries under it: 88001 "SAN ANDRÉS" and 88564
                // "PROVIDENCIA". The name "SAN ANDRÉS" also belongs to 68669 in department 68, and
                // GetMunicipioDs returns "San Andrés " with a trailing space for both. A name
                // alone cannot tell the two apart, so keep the code whenever the place must be
                // identified.
                case "88":
                    return "San Andrés y Providencia";

                case "68":
                    return "Santander";

                case "70":
                    return "Sucre";

                case "73":
                    return "Tolima";

                case "76":
                    return "Valle del Cauca";

                case "97":
                    return "Vaupés";

                // Last labelled case; code "99" maps to "Vichada". With the default below, the
                // switch covers every possible string: known department codes return their names
                // and everything else returns String.Empty, so the method never falls off its end
                // and never returns null.
                case "99":
                    return "Vichada";

                // Any string that is not one of the codes above lands here: null, the empty
                // string, codes with spaces, and valid municipality codes such as "05001", which
                // have five characters and so match no two-character key. Returning String.Empty
                // rather than null lets callers use Length or Trim on the result without a null
                // check. Every name in the switch is non-empty, so an empty result means only that
                // the code was not found.
                default:
                    return String.Empty;
            }
        }

        /// <summary>
        /// For each department key, returns the same string as GetDepartamento: the cases and names
        /// match one for one, e.g. "05" gives "Antioquia" from both. Unlike the municipality pair,
        /// this Ds method adds no trailing spaces and no change of case. The two bodies are
        /// separate copies, though, so editing one leaves the other untouched, and a renamed
        /// department must be changed in both to keep them equal.
        /// </summary>
        public static string GetDepartamentoDs(string inputString)
        {
            // Same ordinal string matching as in GetDepartamento: keys must be exactly two digits
            // with the leading zero, null goes to default, and the written order of cases has no
            // effect on the result.
            switch (inputString)
            {
                case "91":
                    return "Amazonas";

                case "05":
                    return "Antioquia";

                case "81":
                    return "Arauca";

                case "08":
                    return "Atlántico";

                case "11":
                    return "Bogotá";

                case "13":
                    return "Bolívar";

                case "15":
                    return "Boyacá";

                case "17":
                    return "Caldas";

                case "18":
                    return "Caquetá";

                case "85":
                    return "Casanare";

                case "19":
                    return "Cauca";

                case "20":
                    return "Cesar";

                case "27":
                    return "Chocó";

                case "23":
                    return "Córdoba";

                case "25":
                    return "Cundinamarca";

                case "94":
                    return "Guainía";

                case "95":
                    return "Guaviare";

                case "41":
                    return "Huila";

                case "44":
                    return "La Guajira";

                case "47":
                    return "Magdalena";

                case "50":
                    return "Meta";

                case "52":
                    return "Nariño";

                case "54":
                    return "Norte de Santander";

                case "86":
                    return "Putumayo";

                case "63":
                    return "Quindío";

                case "66":
                    return "Risaralda";

                case "88":
                    return "San Andrés y Providencia";

                case "68":
                    return "Santander";

                case "70":
                    return "Sucre";

                case "73":
                    return "Tolima";

                case "76":
                    return "Valle del Cauca";

                case "97":
                    return "Vaupés";

                case "99":
                    return "Vichada";

                // Misses follow the same rule as GetDepartamento: null, unknown, badly padded and
                // five-digit codes all return String.Empty, so the pair agrees on misses as well
                // as on hits.
                default:
                    return String.Empty;
            }
        }

        /// <summary>
        /// Maps a five-character municipality code to its name in upper case with accents kept,
        /// e.g. "05001" to "MEDELLÍN". The code must be exactly five digits with its leading zero:
        /// "5001" misses, and an integer 5001 needs ToString("D5") to become "05001". The first two
        /// characters name the department through GetDepartamento; the last three pick the place
        /// within it but repeat across departments, so only the full five characters identify a
        /// place.
        /// </summary>
        public static string GetMunicipio(string inputString)
        {
            // Matching is the same ordinal string switch as in GetDepartamento, so null falls to
            // default and returns String.Empty. Unlike the department switch, the cases here run
            // in ascending code order, grouped by the two-digit prefix, so a new code belongs next
            // to its numeric neighbours. The order still has no effect on which case matches,
            // since keys are unique.
            switch (inputString)
            {
                // The first entry shows the layout every key follows: "05" is the department,
                // which GetDepartamento resolves to "Antioquia", and "001" is the municipality
                // within it. Every two-digit prefix in this table has a "001" entry, and it comes
                // first in its group: 08001 BARRANQUILLA, 13001 CARTAGENA DE INDIAS, 76001 CALI
                // and so on.
                case "05001":
                    return "MEDELLÍN";

                case "05002":
                    return "ABEJORRAL";

                case "05004":
                    return "ABRIAQUÍ";

                case "05021":
                    return "ALEJANDRÍA";

                case "05030":
                    return "AMAGÁ";

                case "05031":
                    return "AMALFI";

                case "05034":
                    return "ANDES";

                case "05036":
                    return "ANGELÓPOLIS";

                case "05038":
                    return "ANGOSTURA";

                case "05040":
                    return "ANORÍ";

                // GetMunicipioDs returns "Santa Fé De Antioquia" for this code. That table
                // capitalises joining words such as "De" and "Del", while GetDepartamento writes
                // "San Andrés y Providencia" with a lower-case "y". Title-casing an upper-case
                // name with a general routine therefore does not reliably reproduce the mixed-case
                // table, and the reverse conversion has the gaps described at GetMunicipioDs.
                case "05042":
                    return "SANTA FÉ DE ANTIOQUIA";

                case "05044":
                    return "ANZÁ";

                case "05045":
                    return "APARTADÓ";

                case "05051":
                    return "ARBOLETES";

                case "05055":
                    return "ARGELIA";

                // "ARMENIA" is also returned for 63001, the first entry under prefix 63, Quindío.
                // The two codes share a name but lie in different departments, so reverse lookups
                // from name to code must be able to return more than one code, or must take the
                // department as well.
                case "05059":
                    return "ARMENIA";

                case "05079":
                    return "BARBOSA";

                case "05086":
                    return "BELMIRA";

                case "05088":
                    return "BELLO";

                case "05091":
                    return "BETANIA";

                case "05093":
                    return "BETULIA";

                // GetMunicipioDs returns "Ciudad Bolívar " for this code, with a trailing space.
                // Upper-casing that value with ToUpperInvariant gives "CIUDAD BOLÍVAR ", which is
                // not equal to "CIUDAD BOLÍVAR" here, so any check that the two tables agree has
                // to trim before comparing.
                case "05101":
                    return "CIUDAD BOLÍVAR";

                case "05107":
                    return "BRICEÑO";

                case "05113":
                    return "BURITICÁ";

                case "05120":
                    return "CÁCERES";

                case "05125":
                    return "CAICEDO";

                case "05129":
                    return "CALDAS";

                case "05134":
                    return "CAMPAMENTO";

                case "05138":
                    return "CAÑASGORDAS";

                case "05142":
                    return "CARACOLÍ";

                case "05145":
                    return "CARAMANTA";

                case "05147":
                    return "CAREPA";

                case "05148":
                    return "EL CARMEN DE VIBORAL";

                case "05150":
                    return "CAROLINA";

                case "05154":
                    return "CAUCASIA";

                case "05172":
                    return "CHIGORODÓ";

                case "05190":
                    return "CISNEROS";

                case "05197":
                    return "COCORNÁ";

                case "05206":
                    return "CONCEPCIÓN";

                case "05209":
                    return "CONCORDIA";

                case "05212":
                    return "COPACABANA";

                case "05234":
                    return "DABEIBA";

                case "05237":
                    return "DONMATÍAS";

                case "05240":
                    return "EBÉJICO";

                case "05250":
                    return "EL BAGRE";

                case "05264":
                    return "ENTRERRÍOS";

                case "05266":
                    return "ENVIGADO";

                case "05282":
                    return "FREDONIA";

                case "05284":
                    return "FRONTINO";

                case "05306":
                    return "GIRALDO";

                case "05308":
                    return "GIRARDOTA";

                case "05310":
                    return "GÓMEZ PLATA";

                case "05313":
                    return "GRANADA";

                case "05315":
                    return "GUADALUPE";

                case "05318":
                    return "GUARNE";

                case "05321":
                    return "GUATAPÉ";

                case "05347":
                    return "HELICONIA";

                case "05353":
                    return "HISPANIA";

                // The name contains "Ü" as well as an accented "Í". Ordinal equality compares
                // UTF-16 code units, so a composed "Í" and an "I" followed by a combining accent
                // are different strings even though they display alike. Lookups by code are
                // unaffected, but comparing this value with user-typed text can fail unless both
                // sides are normalised to the same Unicode form first.
                case "05360":
                    return "ITAGÜÍ";

                case "05361":
                    return "ITUANGO";

                case "05364":
                    return "JARDÍN";

                case "05368":
                    return "JERICÓ";

                case "05376":
                    return "LA CEJA";

                case "05380":
                    return "LA ESTRELLA";

                case "05390":
                    return "LA PINTADA";

                case "05400":
                    return "LA UNIÓN";

                case "05411":
                    return "LIBORINA";

                case "05425":
                    return "MACEO";

                case "05440":
                    return "MARINILLA";

                case "05467":
                    return "MONTEBELLO";

                case "05475":
                    return "MURINDÓ";

                case "05480":
                    return "MUTATÁ";

                case "05483":
                    return "NARIÑO";

                case "05490":
                    return "NECOCLÍ";

                case "05495":
                    return "NECHÍ";

                case "05501":
                    return "OLAYA";

                case "05541":
                    return "PEÑOL";

                case "05543":
                    return "PEQUE";

                case "05576":
                    return "PUEBLORRICO";

                case "05579":
                    return "PUERTO BERRÍO";

                case "05585":
                    return "PUERTO NARE";

                case "05591":
                    return "PUERTO TRIUNFO";

                case "05604":
                    return "REMEDIOS";

                case "05607":
                    return "RETIRO";

                case "05615":
                    return "RIONEGRO";

                // "SABANALARGA" appears three times in this table: here under 05, at 08638 under
                // 08 and at 85300 under 85. Building a dictionary from name to code would hit a
                // duplicate key on the second insert, so a reverse map must either keep lists of
                // codes or key on department plus name.
                case "05628":
                    return "SABANALARGA";

                case "05631":
                    return "SABANETA";

                case "05642":
                    return "SALGAR";

                case "05647":
                    return "SAN ANDRÉS DE CUERQUÍA";

                case "05649":
                    return "SAN CARLOS";

                case "05652":
                    return "SAN FRANCISCO";

                case "05656":
                    return "SAN JERÓNIMO";

                case "05658":
                    return "SAN JOSÉ DE LA MONTAÑA";

                case "05659":
                    return "SAN JUAN DE URABÁ";

                case "05660":
                    return "SAN LUIS";

                case "05664":
                    return "SAN PEDRO DE LOS MILAGROS";

                case "05665":
                    return "SAN PEDRO DE URABÁ";

                case "05667":
                    return "SAN RAFAEL";

                case "05670":
                    return "SAN ROQUE";

                case "05674":
                    return "SAN VICENTE FERRER";

                case "05679":
                    return "SANTA BÁRBARA";

                case "05686":
                    return "SANTA ROSA DE OSOS";

                case "05690":
                    return "SANTO DOMINGO";

                case "05697":
                    return "EL SANTUARIO";

                case "05736":
                    return "SEGOVIA";

                case "05756":
                    return "SONSÓN";

                case "05761":
                    return "SOPETRÁN";

                case "05789":
                    return "TÁMESIS";

                case "05790":
                    return "TARAZÁ";

                case "05792":
                    return "TARSO";

                case "05809":
                    return "TITIRIBÍ";

                case "05819":
                    return "TOLEDO";

                case "05837":
                    return "TURBO";

                case "05842":
                    return "URAMITA";

                case "05847":
                    return "URRAO";

                case "05854":
                    return "VALDIVIA";

                case "05856":
                    return "VALPARAÍSO";

                case "05858":
                    return "VEGACHÍ";

                case "05861":
                    return "VENECIA";

                case "05873":
                    return "VIGÍA DEL FUERTE";

                case "05885":
                    return "YALÍ";

                case "05887":
                    return "YARUMAL";

                case "05890":
                    return "YOLOMBÓ";

                case "05893":
                    return "YONDÓ";

                case "05895":
                    return "ZARAGOZA";

                // The prefix moves from 05 to 08 here, and GetDepartamento("08") returns
                // "Atlántico". Grouping by the first two characters of each key yields one block
                // per department, which is how the table is laid out; there is no separate
                // department argument, so the department of a result can only come from the code.
                case "08001":
                    return "BARRANQUILLA";

                case "08078":
                    return "BARANOA";

                case "08137":
                    return "CAMPO DE LA CRUZ";

                // "CANDELARIA" in department 08 shares its name with 76130 in department 76. Both
                // tables return it without extra text, so the two places render identically unless
                // the department name from GetDepartamento is shown next to it.
                case "08141":
                    return "CANDELARIA";

                case "08296":
                    return "GALAPA";

                case "08372":
                    return "JUAN DE ACOSTA";

                case "08421":
                    return "LURUACO";

                case "08433":
                    return "MALAMBO";

                case "08436":
                    return "MANATÍ";

                case "08520":
                    return "PALMAR DE VARELA";

                case "08549":
                    return "PIOJÓ";

                case "08558":
                    return "POLONUEVO";

                case "08560":
                    return "PONEDERA";

                case "08573":
                    // "PUERTO COLOMBIA" is also the name returned for 94884 under prefix 94, and
                    // GetMunicipioDs returns "Puerto Colombia " with a trailing space for both.
                    // Text that contains only this name cannot be mapped back to a single code.
                    return "PUERTO COLOMBIA";

                case "08606":
                    return "REPELÓN";

                case "08634":
                    return "SABANAGRANDE";

                case "08638":
                    return "SABANALARGA";

                case "08675":
                    return "SANTA LUCÍA";

                case "08685":
                    return "SANTO TOMÁS";

                case "08758":
                    return "SOLEDAD";

                case "08770":
                    return "SUAN";

                case "08832":
                    return "TUBARÁ";

                case "08849":
                    return "USIACURÍ";

                // The only entry under prefix 11. Its name contains a comma, so writing it
                // unquoted into a comma-separated file splits it into "BOGOTÁ" and " D.C." across
                // two columns. GetMunicipioDs returns "Bogotá, D.C." with the same comma, while
                // GetDepartamento("11") returns just "Bogotá".
                case "11001":
                    return "BOGOTÁ, D.C.";

                case "13001":
                    return "CARTAGENA DE INDIAS";

                case "13006":
                    return "ACHÍ";

                case "13030":
                    return "ALTOS DEL ROSARIO";

                case "13042":
                    return "ARENAL";

                case "13052":
                    return "ARJONA";

                case "13062":
                    return "ARROYOHONDO";

                case "13074":
                    return "BARRANCO DE LOBA";

                case "13140":
                    return "CALAMAR";

                case "13160":
                    return "CANTAGALLO";

                case "13188":
                    return "CICUCO";

                // One of three municipalities named "CÓRDOBA", with 52215 and 63212; the word is
                // also department 23. Note that 13212 and 63212 end in the same three digits, so
                // the last three digits alone do not identify a municipality; the two-digit prefix
                // is what separates them.
                case "13212":
                    return "CÓRDOBA";

                case "13222":
                    return "CLEMENCIA";

                case "13244":
                    return "EL CARMEN DE BOLÍVAR";

                case "13248":
                    return "EL GUAMO";

                case "13268":
                    return "EL PEÑÓN";

                case "13300":
                    return "HATILLO DE LOBA";

                case "13430":
                    return "MAGANGUÉ";

                case "13433":
                    return "MAHATES";

                case "13440":
                    return "MARGARITA";

                case "13442":
                    return "MARÍA LA BAJA";

                case "13458":
                    return "MONTECRISTO";

                case "13468":
                    return "MOMPÓS";

                case "13473":
                    return "MORALES";

                case "13490":
                    return "NOROSÍ";

                case "13549":
                    return "PINILLOS";

                case "13580":
                    return "REGIDOR";

                case "13600":
                    return "RÍO VIEJO";

                case "13620":
                    return "SAN CRISTÓBAL";

                case "13647":
                    return "SAN ESTANISLAO";

                case "13650":
                    return "SAN FERNANDO";

                case "13654":
                    return "SAN JACINTO";

                case "13655":
                    return "SAN JACINTO DEL CAUCA";

                case "13657":
                    return "SAN JUAN NEPOMUCENO";

                case "13667":
                    return "SAN MARTÍN DE LOBA";

                // GetMunicipioDs returns "San Pablo " for this code and also for 52693, while this
                // table returns "SAN PABLO SUR" here and "SAN PABLO" at 52693. So the upper-case
                // table tells the two places apart by name and the mixed-case table does not; only
                // the code keeps them distinct in both.
                case "13670":
                    return "SAN PABLO SUR";

                case "13673":
                    return "SANTA CATALINA";

                // This table returns "SANTA ROSA DE LIMA" here and "SANTA ROSA" at 19701, but
                // GetMunicipioDs returns "Santa Rosa " for both. A value from the mixed-case table
                // cannot be upper-cased to find its match here, because the names differ in more
                // than case and spacing.
                case "13683":
                    return "SANTA ROSA DE LIMA";

                case "13688":
                    return "SANTA ROSA DEL SUR";

                case "13744":
                    return "SIMITÍ";

                case "13760":
                    return "SOPLAVIENTO";

                case "13780":
                    return "TALAIGUA NUEVO";

                case "13810":
                    return "TIQUISIO";

                case "13836":
                    return "TURBACO";

                case "13838":
                    return "TURBANÁ";

                case "13873":
                    return "VILLANUEVA";

                case "13894":
                    return "ZAMBRANO";

                // The group for prefix 15, Boyacá, starts here and runs through 15897; it is one
                // of the larger blocks in the table. As everywhere, the key's five characters go
                // straight to the switch without parsing, so "15001" and "15001 " are different
                // inputs and only the first matches.
                case "15001":
                    return "TUNJA";

                case "15022":
                    return "ALMEIDA";

                case "15047":
                    return "AQUITANIA";

                case "15051":
                    return "ARCABUCO";

                case "15087":
                    return "BELÉN";

                case "15090":
                    return "BERBEO";

                case "15092":
                    return "BETÉITIVA";

                case "15097":
                    return "BOAVITA";

                // The municipality shares the department's name: GetDepartamento("15") returns
                // "Boyacá" and this returns "BOYACÁ". A department-and-municipality label for
                // 15104 therefore repeats the word, which is correct and should not be
                // deduplicated by code that drops matching names.
                case "15104":
                    return "BOYACÁ";

                case "15106":
                    return "BRICEÑO";

                case "15109":
                    return "BUENAVISTA";

                case "15114":
                    return "BUSBANZÁ";

                case "15131":
                    return "CALDAS";

                case "15135":
                    return "CAMPOHERMOSO";

                case "15162":
                    return "CERINZA";

                case "15172":
                    return "CHINAVITA";

                case "15176":
                    return "CHIQUINQUIRÁ";

                case "15180":
                    return "CHISCAS";

                case "15183":
                    return "CHITA";

                case "15185":
                    return "CHITARAQUE";

                case "15187":
                    return "CHIVATÁ";

                case "15189":
                    return "CIÉNEGA";

                case "15204":
                    return "CÓMBITA";

                case "15212":
                    return "COPER";

                case "15215":
                    return "CORRALES";

                case "15218":
                    return "COVARACHÍA";

                case "15223":
                    return "CUBARÁ";

                case "15224":
                    return "CUCAITA";

                case "15226":
                    return "CUÍTIVA";

                case "15232":
                    return "CHÍQUIZA";

                case "15236":
                    return "CHIVOR";

                case "15238":
                    return "DUITAMA";

                case "15244":
                    return "EL COCUY";

                case "15248":
                    return "EL ESPINO";

                case "15272":
                    return "FIRAVITOBA";

                case "15276":
                    return "FLORESTA";

                case "15293":
                    return "GACHANTIVÁ";

                case "15296":
                    return "GÁMEZA";

                case "15299":
                    return "GARAGOA";

                case "15317":
                    return "GUACAMAYAS";

                case "15322":
                    return "GUATEQUE";

                case "15325":
                    return "GUAYATÁ";

                case "15332":
                    return "GÜICÁN DE LA SIERRA";

                case "15362":
                    return "IZA";

                case "15367":
                    return "JENESANO";

                // "JERICÓ" is also the name for 05368. The two keys differ only in their prefix,
                // 05 against 15, and share the last three digits "368", so this is a clear case
                // where dropping the department part of the code merges two different places.
                case "15368":
                    return "JERICÓ";

                case "15377":
                    return "LABRANZAGRANDE";

                case "15380":
                    return "LA CAPILLA";

                case "15401":
                    return "LA VICTORIA";

                case "15403":
                    return "LA UVITA";

                case "15407":
                    return "VILLA DE LEYVA";

                case "15425":
                    return "MACANAL";

                case "15442":
                    return "MARIPÍ";

                case "15455":
                    return "MIRAFLORES";

                case "15464":
                    return "MONGUA";

                case "15466":
                    return "MONGUÍ";

                case "15469":
                    return "MONIQUIRÁ";

                case "15476":
                    return "MOTAVITA";

                case "15480":
                    return "MUZO";

                case "15491":
                    return "NOBSA";

                case "15494":
                    return "NUEVO COLÓN";

                case "15500":
                    return "OICATÁ";

                case "15507":
                    return "OTANCHE";

                case "15511":
                    return "PACHAVITA";

                case "15514":
                    return "PÁEZ";

                case "15516":
                    return "PAIPA";

                case "15518":
                    return "PAJARITO";

                case "15522":
                    return "PANQUEBA";

                case "15531":
                    return "PAUNA";

                case "15533":
                    return "PAYA";

                case "15537":
                    return "PAZ DE RÍO";

                case "15542":
                    return "PESCA";

                case "15550":
                    return "PISBA";

                case "15572":
                    return "PUERTO BOYACÁ";

                case "15580":
                    return "QUÍPAMA";

                case "15599":
                    return "RAMIRIQUÍ";

                case "15600":
                    return "RÁQUIRA";

                case "15621":
                    return "RONDÓN";

                case "15632":
                    return "SABOYÁ";

                case "15638":
                    return "SÁCHICA";

                case "15646":
                    return "SAMACÁ";

                case "15660":
                    return "SAN EDUARDO";

                case "15664":
                    return "SAN JOSÉ DE PARE";

                case "15667":
                    return "SAN LUIS DE GACENO";

                case "15673":
                    return "SAN MATEO";

                case "15676":
                    return "SAN MIGUEL DE SEMA";

                case "15681":
                    return "SAN PABLO DE BORBUR";

                case "15686":
                    return "SANTANA";

                case "15690":
                    return "SANTA MARÍA";

                case "15693":
                    return "SANTA ROSA DE VITERBO";

                case "15696":
                    return "SANTA SOFÍA";

                case "15720":
                    return "SATIVANORTE";

                case "15723":
                    return "SATIVASUR";

                case "15740":
                    return "SIACHOQUE";

                case "15753":
                    return "SOATÁ";

                case "15755":
                    return "SOCOTÁ";

                case "15757":
                    return "SOCHA";

                case "15759":
                    return "SOGAMOSO";

                case "15761":
                    return "SOMONDOCO";

                case "15762":
                    return "SORA";

                case "15763":
                    return "SOTAQUIRÁ";

                case "15764":
                    return "SORACÁ";

                case "15774":
                    return "SUSACÓN";

                case "15776":
                    return "SUTAMARCHÁN";

                case "15778":
                    return "SUTATENZA";

                case "15790":
                    return "TASCO";

                case "15798":
                    return "TENZA";

                case "15804":
                    return "TIBANÁ";

                case "15806":
                    return "TIBASOSA";

                case "15808":
                    return "TINJACÁ";

                case "15810":
                    return "TIPACOQUE";

                case "15814":
                    return "TOCA";

                case "15816":
                    return "TOGÜÍ";

                case "15820":
                    return "TÓPAGA";

                case "15822":
                    return "TOTA";

                case "15832":
                    return "TUNUNGUÁ";

                case "15835":
                    return "TURMEQUÉ";

                case "15837":
                    return "TUTA";

                case "15839":
                    return "TUTAZÁ";

                case "15842":
                    return "ÚMBITA";

                case "15861":
                    return "VENTAQUEMADA";

                case "15879":
                    return "VIRACACHÁ";

                case "15897":
                    return "ZETAQUIRA";

                // Prefix 17, Caldas, begins here. GetDepartamento("17") returns "Caldas", and the
                // name "CALDAS" is also a municipality at 05129 and 15131 in other departments, so
                // the same word can be a department in one lookup and a town in another.
                case "17001":
                    return "MANIZALES";

                case "17013":
                    return "AGUADAS";

                case "17042":
                    return "ANSERMA";

                case "17050":
                    return "ARANZAZU";

                case "17088":
                    return "BELALCÁZAR";

                case "17174":
                    return "CHINCHINÁ";

                case "17272":
                    return "FILADELFIA";

                case "17380":
                    return "LA DORADA";

                case "17388":
                    return "LA MERCED";

                case "17433":
                    return "MANZANARES";

                case "17442":
                    return "MARMATO";

                case "17444":
                    return "MARQUETALIA";

                case "17446":
                    return "MARULANDA";

                case "17486":
                    return "NEIRA";

                case "17495":
                    return "NORCASIA";

                case "17513":
                    return "PÁCORA";

                case "17524":
                    return "PALESTINA";

                case "17541":
                    return "PENSILVANIA";

                case "17614":
                    return "RIOSUCIO";

                // A municipality named like department 66. The prefix 17 keeps it in Caldas:
                // GetDepartamento("17") returns "Caldas", not "Risaralda". Code that infers the
                // department from a name containing a department's name would misplace this entry;
                // the prefix gives the right answer.
                case "17616":
                    return "RISARALDA";

                case "17653":
                    return "SALAMINA";

                case "17662":
                    return "SAMANÁ";

                case "17665":
                    return "SAN JOSÉ";

                case "17777":
                    return "SUPÍA";

                case "17867":
                    return "VICTORIA";

                case "17873":
                    return "VILLAMARÍA";

                case "17877":
                    return "VITERBO";

                // "FLORENCIA" is also returned for 19290 in department 19. Here it is the "001"
                // entry of prefix 18, the first listed for that department; the other is deep in
                // the Cauca block. Both tables return the name unchanged for both codes.
                case "18001":
                    return "FLORENCIA";

                case "18029":
                    return "ALBANIA";

                case "18094":
                    return "BELÉN DE LOS ANDAQUÍES";

                case "18150":
                    return "CARTAGENA DEL CHAIRÁ";

                case "18205":
                    return "CURILLO";

                case "18247":
                    return "EL DONCELLO";

                case "18256":
                    return "EL PAUJÍL";

                case "18410":
                    return "LA MONTAÑITA";

                case "18460":
                    return "MILÁN";

                case "18479":
                    return "MORELIA";

                case "18592":
                    return "PUERTO RICO";

                case "18610":
                    return "SAN JOSÉ DEL FRAGUA";

                case "18753":
                    return "SAN VICENTE DEL CAGUÁN";

                case "18756":
                    return "SOLANO";

                case "18785":
                    return "SOLITA";

                case "18860":
                    return "VALPARAÍSO";

                case "19001":
                    return "POPAYÁN";

                case "19022":
                    return "ALMAGUER";

                case "19050":
                    return "ARGELIA";

                case "19075":
                    return "BALBOA";

                case "19100":
                    return "BOLÍVAR";

                case "19110":
                    return "BUENOS AIRES";

                case "19130":
                    return "CAJIBÍO";

                case "19137":
                    return "CALDONO";

                case "19142":
                    return "CALOTO";

                case "19212":
                    return "CORINTO";

                case "19256":
                    return "EL TAMBO";

                case "19290":
                    return "FLORENCIA";

                case "19300":
                    return "GUACHENÉ";

                case "19318":
                    return "GUAPÍ";

                case "19355":
                    return "INZÁ";

                case "19364":
                    return "JAMBALÓ";

                case "19392":
                    return "LA SIERRA";

                case "19397":
                    return "LA VEGA";

                case "19418":
                    return "LÓPEZ DE MICAY";

                case "19450":
                    return "MERCADERES";

                case "19455":
                    return "MIRANDA";

                case "19473":
                    return "MORALES";

                case "19513":
                    return "PADILLA";

                // This table adds " - BELALCAZAR" to this Páez, while 15514 returns plain "PÁEZ";
                // GetMunicipioDs returns "Páez" for both. The suffix also has no accent, unlike
                // 17088 "BELALCÁZAR", so accent-sensitive matching treats the two spellings as
                // different text.
                case "19517":
                    return "PÁEZ - BELALCAZAR";

                // The separator here is an en dash, the character U+2013, not the ASCII hyphen
                // used in 19517 and 19585. An ordinal search for "PATÍA - EL BORDO" with a hyphen
                // does not find this value. GetMunicipioDs returns only "Patía" for the code, so
                // the two tables disagree on the text after the dash.
                case "19532":
                    return "PATÍA – EL BORDO";

                case "19533":
                    return "PIAMONTE";

                // Also uses an en dash, while GetMunicipioDs returns "Piendamó - Tunía" with an
                // ASCII hyphen. Upper-casing the mixed-case value therefore yields "PIENDAMÓ -
                // TUNÍA", which differs from this string in the dash character even though both
                // display almost the same.
                case "19548":
                    return "PIENDAMÓ – TUNÍA";

                case "19573":
                    return "PUERTO TEJADA";

                // Hyphen-separated, like 19517, whereas 19532 and 19548 use an en dash; this table
                // mixes both separators. GetMunicipioDs returns just "Puracé" here, so the
                // mixed-case name is a prefix of the upper-case one only after case folding, not
                // an equal string.
                case "19585":
                    return "PURACÉ - COCONUCO";

                case "19622":
                    return "ROSAS";

                case "19693":
                    return "SAN SEBASTIÁN";

                case "19698":
                    return "SANTANDER DE QUILICHAO";

                case "19701":
                    return "SANTA ROSA";

                case "19743":
                    return "SILVIA";

                case "19760":
                    return "SOTARA";

                case "19780":
                    return "SUÁREZ";

                case "19785":
                    return "SUCRE";

                case "19807":
                    return "TIMBÍO";

                case "19809":
                    return "TIMBIQUÍ";

                case "19821":
                    return "TORIBÍO";

                case "19824":
                    return "TOTORÓ";

                case "19845":
                    return "VILLA RICA";

                case "20001":
                    return "VALLEDUPAR";

                case "20011":
                    return "AGUACHICA";

                case "20013":
                    return "AGUSTÍN CODAZZI";

                case "20032":
                    return "ASTREA";

                case "20045":
                    return "BECERRIL";

                case "20060":
                    return "BOSCONIA";

                case "20175":
                    return "CHIMICHAGUA";

                case "20178":
                    return "CHIRIGUANÁ";

                case "20228":
                    return "CURUMANÍ";

                case "20238":
                    return "EL COPEY";

                case "20250":
                    return "EL PASO";

                case "20295":
                    return "GAMARRA";

                case "20310":
                    return "GONZÁLEZ";

                case "20383":
                    return "LA GLORIA";

                case "20400":
                    return "LA JAGUA DE IBIRICO";

                // This table names 20443 "MANAURE BALCÓN DEL CESAR" and 44560 "MANAURE". A prefix
                // search for "MANAURE" finds both, one in department 20 and one in 44, so matching
                // by the start of a name is not enough to choose a single code.
                case "20443":
                    return "MANAURE BALCÓN DEL CESAR";

                case "20517":
                    return "PAILITAS";

                case "20550":
                    return "PELAYA";

                case "20570":
                    return "PUEBLO BELLO";

                case "20614":
                    return "RÍO DE ORO";

                case "20621":
                    return "LA PAZ";

                case "20710":
                    return "SAN ALBERTO";

                case "20750":
                    return "SAN DIEGO";

                case "20770":
                    return "SAN MARTÍN";

                case "20787":
                    return "TAMALAMEQUE";

                // Prefix 23, the department GetDepartamento returns as "Córdoba", starts here with
                // MONTERÍA. None of its municipalities is itself named "CÓRDOBA"; those are under
                // 13, 52 and 63.
                case "23001":
                    return "MONTERÍA";

                case "23068":
                    return "AYAPEL";

                case "23079":
                    return "BUENAVISTA";

                case "23090":
                    return "CANALETE";

                case "23162":
                    return "CERETÉ";

                case "23168":
                    return "CHIMÁ";

                case "23182":
                    return "CHINÚ";

                case "23189":
                    return "CIÉNAGA DE ORO";

                case "23300":
                    return "COTORRA";

                case "23350":
                    return "LA APARTADA";

                case "23417":
                    return "LORICA";

                case "23419":
                    return "LOS CÓRDOBAS";

                case "23464":
                    return "MOMIL";

                case "23466":
                    return "MONTELÍBANO";

                case "23500":
                    return "MOÑITOS";

                case "23555":
                    return "PLANETA RICA";

                case "23570":
                    return "PUEBLO NUEVO";

                case "23574":
                    return "PUERTO ESCONDIDO";

                case "23580":
                    return "PUERTO LIBERTADOR";

                case "23586":
                    return "PURÍSIMA DE LA CONCEPCIÓN";

                case "23660":
                    return "SAHAGÚN";

                case "23670":
                    return "SAN ANDRÉS DE SOTAVENTO";

                case "23672":
                    return "SAN ANTERO";

                case "23675":
                    return "SAN BERNARDO DEL VIENTO";

                case "23678":
                    return "SAN CARLOS";

                case "23682":
                    return "SAN JOSÉ DE URÉ";

                case "23686":
                    return "SAN PELAYO";

                case "23807":
                    return "TIERRALTA";

                case "23815":
                    return "TUCHÍN";

                case "23855":
                    return "VALENCIA";

                // Prefix 25 begins here, and GetDepartamento("25") returns "Cundinamarca".
                // Bogotá's code starts with 11, so it is not part of this group even though a
                // grouping by name might place it here; grouping by code prefix leaves the 25
                // block without it.
                case "25001":
                    return "AGUA DE DIOS";

                case "25019":
                    return "ALBÁN";

                case "25035":
                    return "ANAPOIMA";

                case "25040":
                    return "ANOLAIMA";

                case "25053":
                    return "ARBELÁEZ";

                case "25086":
                    return "BELTRÁN";

                case "25095":
                    return "BITUIMA";

                case "25099":
                    return "BOJACÁ";

                case "25120":
                    return "CABRERA";

                case "25123":
                    return "CACHIPAY";

                case "25126":
                    return "CAJICÁ";

                case "25148":
                    return "CAPARRAPÍ";

                case "25151":
                    return "CÁQUEZA";

                case "25154":
                    return "CARMEN DE CARUPA";

                case "25168":
                    return "CHAGUANÍ";

                case "25175":
                    return "CHÍA";

                case "25178":
                    return "CHIPAQUE";

                case "25181":
                    return "CHOACHÍ";

                case "25183":
                    return "CHOCONTÁ";

                case "25200":
                    return "COGUA";

                case "25214":
                    return "COTA";

                case "25224":
                    return "CUCUNUBÁ";

                case "25245":
                    return "EL COLEGIO";

                case "25258":
                    return "EL PEÑÓN";

                case "25260":
                    return "EL ROSAL";

                case "25269":
                    return "FACATATIVÁ";

                case "25279":
                    return "FÓMEQUE";

                case "25281":
                    return "FOSCA";

                case "25286":
                    return "FUNZA";

                case "25288":
                    return "FÚQUENE";

                case "25290":
                    return "FUSAGASUGÁ";

                case "25293":
                    return "GACHALÁ";

                case "25295":
                    return "GACHANCIPÁ";

                case "25297":
                    return "GACHETÁ";

                case "25299":
                    return "GAMA";

                case "25307":
                    return "GIRARDOT";

                case "25312":
                    return "GRANADA";

                case "25317":
                    return "GUACHETÁ";

                case "25320":
                    return "GUADUAS";

                case "25322":
                    return "GUASCA";

                case "25324":
                    return "GUATAQUÍ";

                case "25326":
                    return "GUATAVITA";

                case "25328":
                    return "GUAYABAL DE SÍQUIMA";

                case "25335":
                    return "GUAYABETAL";

                case "25339":
                    return "GUTIÉRREZ";

                case "25368":
                    return "JERUSALÉN";

                case "25372":
                    return "JUNÍN";

                case "25377":
                    return "LA CALERA";

                case "25386":
                    return "LA MESA";

                case "25394":
                    return "LA PALMA";

                case "25398":
                    return "LA PEÑA";

                case "25402":
                    return "LA VEGA";

                case "25407":
                    return "LENGUAZAQUE";

                case "25426":
                    return "MACHETÁ";

                case "25430":
                    return "MADRID";

                case "25436":
                    return "MANTA";

                case "25438":
                    return "MEDINA";

                case "25473":
                    return "MOSQUERA";

                case "25483":
                    return "NARIÑO";

                case "25486":
                    return "NEMOCÓN";

                case "25488":
                    return "NILO";

                case "25489":
                    return "NIMAIMA";

                case "25491":
                    return "NOCAIMA";

                case "25506":
                    return "VENECIA";

                case "25513":
                    return "PACHO";

                case "25518":
                    return "PAIME";

                case "25524":
                    return "PANDI";

                case "25530":
                    return "PARATEBUENO";

                case "25535":
                    return "PASCA";

                case "25572":
                    return "PUERTO SALGAR";

                case "25580":
                    return "PULÍ";

                case "25592":
                    return "QUEBRADANEGRA";

                case "25594":
                    return "QUETAME";

                case "25596":
                    return "QUIPILE";

                case "25599":
                    return "APULO";

                case "25612":
                    return "RICAURTE";

                case "25645":
                    return "SAN ANTONIO DEL TEQUENDAMA";

                case "25649":
                    return "SAN BERNARDO";

                case "25653":
                    return "SAN CAYETANO";

                case "25658":
                    return "SAN FRANCISCO";

                case "25662":
                    return "SAN JUAN DE RIOSECO";

                case "25718":
                    return "SASAIMA";

                case "25736":
                    return "SESQUILÉ";

                case "25740":
                    return "SIBATÉ";

                case "25743":
                    return "SILVANIA";

                case "25745":
                    return "SIMIJACA";

                case "25754":
                    return "SOACHA";

                case "25758":
                    return "SOPÓ";

                case "25769":
                    return "SUBACHOQUE";

                case "25772":
                    return "SUESCA";

                case "25777":
                    return "SUPATÁ";

                case "25779":
                    return "SUSA";

                case "25781":
                    return "SUTATAUSA";

                case "25785":
                    return "TABIO";

                case "25793":
                    return "TAUSA";

                case "25797":
                    return "TENA";

                case "25799":
                    return "TENJO";

                case "25805":
                    return "TIBACUY";

                case "25807":
                    return "TIBIRITA";

                case "25815":
                    return "TOCAIMA";

                case "25817":
                    return "TOCANCIPÁ";

                case "25823":
                    return "TOPAIPÍ";

                case "25839":
                    return "UBALÁ";

                case "25841":
                    return "UBAQUE";

                case "25843":
                    return "VILLA DE SAN DIEGO DE UBATÉ";

                case "25845":
                    return "UNE";

                case "25851":
                    return "ÚTICA";

                case "25862":
                    return "VERGARA";

                case "25867":
                    return "VIANÍ";

                case "25871":
                    return "VILLAGÓMEZ";

                case "25873":
                    return "VILLAPINZÓN";

                case "25875":
                    return "VILLETA";

                case "25878":
                    return "VIOTÁ";

                case "25885":
                    return "YACOPÍ";

                case "25898":
                    return "ZIPACÓN";

                case "25899":
                    return "ZIPAQUIRÁ";

                case "27001":
                    return "QUIBDÓ";

                case "27006":
                    return "ACANDÍ";

                // Several names under prefix 27 carry text in parentheses: 27025, 27050, 27075,
                // 27077, 27099, 27425, 27450, 27580, 27600 and 27810. GetMunicipioDs drops the
                // parenthesis for each, returning e.g. "Alto Baudó " for this code. Code that
                // strips a trailing parenthesis from these values gets closer to the mixed-case
                // ones, but trailing spaces and case still differ.
                case "27025":
                    return "ALTO BAUDÓ (PIE DE PATÓ)";

                case "27050":
                    return "ATRATO (YUTO)";

                case "27073":
                    return "BAGADÓ";

                case "27075":
                    return "BAHÍA SOLANO (MUTIS)";

                case "27077":
                    return "BAJO BAUDÓ (PIZARRO)";

                case "27099":
                    return "BOJAYÁ (BELLA VISTA)";

                case "27135":
                    return "EL CANTÓN DEL SAN PABLO";

                case "27150":
                    return "CARMEN DEL DARIÉN";

                case "27160":
                    return "CÉRTEGUI";

                case "27205":
                    return "CONDOTO";

                case "27245":
                    return "EL CARMEN DE ATRATO";

                case "27250":
                    return "EL LITORAL DEL SAN JUAN";

                case "27361":
                    return "ISTMINA";

                case "27372":
                    return "JURADÓ";

                case "27413":
                    return "LLORÓ";

                case "27425":
                    return "MEDIO ATRATO (BETÉ)";

                case "27430":
                    return "MEDIO BAUDÓ";

                case "27450":
                    return "MEDIO SAN JUAN (ANDAGOYA)";

                case "27491":
                    return "NÓVITA";

                case "27495":
                    return "NUQUÍ";

                case "27580":
                    return "RÍO IRÓ (SANTA RITA)";

                case "27600":
                    return "RÍO QUITO (PAIMADÓ)";

                case "27615":
                    return "RIOSUCIO";

                case "27660":
                    return "SAN JOSÉ DEL PALMAR";

                case "27745":
                    return "SIPÍ";

                case "27787":
                    return "TADÓ";

                case "27800":
                    return "UNGUÍA";

                case "27810":
                    return "UNIÓN PANAMERICANA (LAS ÁNIMAS)";

                case "41001":
                    return "NEIVA";

                case "41006":
                    return "ACEVEDO";

                case "41013":
                    return "AGRADO";

                case "41016":
                    return "AIPE";

                case "41020":
                    return "ALGECIRAS";

                case "41026":
                    return "ALTAMIRA";

                case "41078":
                    return "BARAYA";

                case "41132":
                    return "CAMPOALEGRE";

                // A municipality named "COLOMBIA" under prefix 41, which GetDepartamento resolves
                // to "Huila". A substring search for "COLOMBIA" over this table also finds 08573
                // and 94884, both "PUERTO COLOMBIA", so such a search returns three codes in three
                // departments.
                case "41206":
                    return "COLOMBIA";

                case "41244":
                    return "ELÍAS";

                case "41298":
                    return "GARZÓN";

                case "41306":
                    return "GIGANTE";

                case "41319":
                    return "GUADALUPE";

                case "41349":
                    return "HOBO";

                case "41357":
                    return "ÍQUIRA";

                case "41359":
                    return "ISNOS";

                // GetMunicipioDs returns "La Argentina " for this code, with neither the
                // parenthetical nor a clean end: the trailing space stays. Stripping " (LA PLATA
                // VIEJA)" from this value and title-casing gives "La Argentina" without the space,
                // one character short of the mixed-case table.
                case "41378":
                    return "LA ARGENTINA (LA PLATA VIEJA)";

                case "41396":
                    return "LA PLATA";

                case "41483":
                    return "NÁTAGA";

                case "41503":
                    return "OPORAPA";

                case "41518":
                    return "PAICOL";

                case "41524":
                    return "PALERMO";

                case "41530":
                    return "PALESTINA";

                case "41548":
                    return "PITAL";

                case "41551":
                    return "PITALITO";

                case "41615":
                    return "RIVERA";

                case "41660":
                    return "SALADOBLANCO";

                case "41668":
                    return "SAN AGUSTÍN";

                case "41676":
                    return "SANTA MARÍA";

                case "41770":
                    return "SUAZA";

                case "41791":
                    return "TARQUI";

                // GetMunicipioDs returns "Tesalia" with no parenthetical and no trailing space
                // here, unlike 41378. How the mixed-case table handles these suffixes varies entry
                // by entry, so no single string rule maps one table onto the other; looking up
                // each code in both methods is the dependable route.
                case "41797":
                    return "TESALIA (CARNICERÍAS)";

                case "41799":
                    return "TELLO";

                case "41801":
                    return "TERUEL";

                case "41807":
                    return "TIMANÁ";

                case "41872":
                    return "VILLAVIEJA";

                case "41885":
                    return "YAGUARÁ";

                case "44001":
                    return "RIOHACHA";

                case "44035":
                    return "ALBANIA";

                case "44078":
                    return "BARRANCAS";

                case "44090":
                    return "DIBULLA";

                case "44098":
                    return "DISTRACCIÓN";

                case "44110":
                    return "EL MOLINO";

                case "44279":
                    return "FONSECA";

                case "44378":
                    return "HATONUEVO";

                case "44420":
                    return "LA JAGUA DEL PILAR";

                case "44430":
                    return "MAICAO";

                case "44560":
                    return "MANAURE";

                case "44650":
                    return "SAN JUAN DEL CESAR";

                case "44847":
                    return "URIBIA";

                case "44855":
                    return "URUMITA";

                case "44874":
                    return "VILLANUEVA";

                case "47001":
                    return "SANTA MARTA";

                case "47030":
                    return "ALGARROBO";

                case "47053":
                    return "ARACATACA";

                case "47058":
                    return "ARIGUANÍ";

                case "47161":
                    return "CERRO DE SAN ANTONIO";

                case "47170":
                    return "CHIBOLO";

                case "47189":
                    return "CIÉNAGA";

                case "47205":
                    return "CONCORDIA";

                case "47245":
                    return "EL BANCO";

                case "47258":
                    return "EL PIÑÓN";

                case "47268":
                    return "EL RETÉN";

                case "47288":
                    return "FUNDACIÓN";

                case "47318":
                    return "GUAMAL";

                case "47460":
                    return "NUEVA GRANADA";

                case "47541":
                    return "PEDRAZA";

                case "47545":
                    return "PIJIÑO DEL CARMEN";

                case "47551":
                    return "PIVIJAY";

                case "47555":
                    return "PLATO";

                case "47570":
                    return "PUEBLOVIEJO";

                case "47605":
                    return "REMOLINO";

                case "47660":
                    return "SABANAS DE SAN ÁNGEL";

                case "47675":
                    return "SALAMINA";

                case "47692":
                    return "SAN SEBASTIÁN DE BUENAVISTA";

                case "47703":
                    return "SAN ZENÓN";

                case "47707":
                    return "SANTA ANA";

                case "47720":
                    return "SANTA BÁRBARA DE PINTO";

                case "47745":
                    return "SITIONUEVO";

                case "47798":
                    return "TENERIFE";

                case "47960":
                    return "ZAPAYÁN";

                case "47980":
                    return "ZONA BANANERA";

                case "50001":
                    return "VILLAVICENCIO";

                case "50006":
                    return "ACACÍAS";

                case "50110":
                    return "BARRANCA DE UPÍA";

                case "50124":
                    return "CABUYARO";

                case "50150":
                    return "CASTILLA LA NUEVA";

                case "50223":
                    return "CUBARRAL";

                case "50226":
                    return "CUMARAL";

                case "50245":
                    return "EL CALVARIO";

                case "50251":
                    return "EL CASTILLO";

                case "50270":
                    return "EL DORADO";

                // The upper-case name is written as one word, while GetMunicipioDs returns "Fuente
                // De Oro" as three. Even after removing spaces and upper-casing, the mixed-case
                // value "FUENTEDEORO" matches only because the accent-free letters line up; any
                // comparison by words rather than characters sees different tokens.
                case "50287":
                    return "FUENTEDEORO";

                case "50313":
                    return "GRANADA";

                case "50318":
                    return "GUAMAL";

                case "50325":
                    // "MAPIRIPÁN" here under prefix 50 and "MAPIRIPANA" at 94663 under prefix 94
                    // are different places with similar names. A loose match that ignores accents
                    // and trailing letters could join them; the codes differ in both prefix and
                    // suffix.
                    return "MAPIRIPÁN";

                case "50330":
                    return "MESETAS";

                case "50350":
                    return "LA MACARENA";

                case "50370":
                    return "URIBE";

                case "50400":
                    return "LEJANÍAS";

                case "50450":
                    return "PUERTO CONCORDIA";

                case "50568":
                    return "PUERTO GAITÁN";

                case "50573":
                    return "PUERTO LÓPEZ";

                case "50577":
                    return "PUERTO LLERAS";

                case "50590":
                    return "PUERTO RICO";

                case "50606":
                    return "RESTREPO";

                case "50680":
                    return "SAN CARLOS DE GUAROA";

                case "50683":
                    return "SAN JUAN DE ARAMA";

                case "50686":
                    return "SAN JUANITO";

                case "50689":
                    return "SAN MARTÍN DE LOS LLANOS";

                case "50711":
                    return "VISTAHERMOSA";

                case "52001":
                    return "PASTO";

                // The parenthetical makes this value differ from 25019 "ALBÁN", yet GetMunicipioDs
                // returns "Albán" for both codes. Like 13212 and 63212, the two keys share their
                // last three digits, "019", so the prefix is the only part of the code that tells
                // them apart.
                case "52019":
                    return "ALBÁN (SAN JOSÉ)";

                case "52022":
                    return "ALDANA";

                case "52036":
                    return "ANCUYÁ";

                case "52051":
                    return "ARBOLEDA";

                case "52079":
                    return "BARBACOAS";

                case "52083":
                    return "BELÉN";

                case "52110":
                    return "BUESACO";

                // GetMunicipioDs returns "Colón" here and also for 86219, while this table says
                // "COLÓN (GÉNOVA)" here and "COLÓN" at 86219. "GÉNOVA" is separately the name for
                // 63302, so a search for that word in this table finds both 52203 and 63302.
                case "52203":
                    return "COLÓN (GÉNOVA)";

                case "52207":
                    return "CONSACÁ";

                case "52210":
                    return "CONTADERO";

                case "52215":
                    return "CÓRDOBA";

                case "52224":
                    return "CUASPÚD";

                case "52227":
                    return "CUMBAL";

                case "52233":
                    return "CUMBITARA";

                case "52240":
                    return "CHACHAGÜÍ";

                case "52250":
                    return "EL CHARCO";

                case "52254":
                    return "EL PEÑOL";

                case "52256":
                    return "EL ROSARIO";

                case "52258":
                    return "EL TABLÓN DE GÓMEZ";

                case "52260":
                    return "EL TAMBO";

                case "52287":
                    return "FUNES";

                case "52317":
                    return "GUACHUCAL";

                case "52320":
                    return "GUAITARILLA";

                case "52323":
                    return "GUALMATÁN";

                case "52352":
                    return "ILES";

                case "52354":
                    return "IMUÉS";

                case "52356":
                    return "IPIALES";

                case "52378":
                    return "LA CRUZ";

                case "52381":
                    return "LA FLORIDA";

                case "52385":
                    return "LA LLANADA";

                case "52390":
                    return "LA TOLA";

                case "52399":
                    return "LA UNIÓN";

                case "52405":
                    return "LEIVA";

                case "52411":
                    return "LINARES";

                case "52418":
                    return "LOS ANDES (SOTOMAYOR)";

                // Another parenthetical name under prefix 52, like 52019, 52203, 52418, 52435 and
                // 52621. GetMunicipioDs returns "Magüí" for this code, dropping the text in
                // parentheses; the "Ü" remains in both forms.
                case "52427":
                    return "MAGÜÍ (PAYÁN)";

                case "52435":
                    return "MALLAMA (PIEDRANCHA)";

                case "52473":
                    return "MOSQUERA";

                case "52480":
                    return "NARIÑO";

                case "52490":
                    return "OLAYA HERRERA";

                case "52506":
                    return "OSPINA";

                case "52520":
                    return "FRANCISCO PIZARRO";

                case "52540":
                    return "POLICARPA";

                case "52560":
                    return "POTOSÍ";

                case "52565":
                    return "PROVIDENCIA";

                case "52573":
                    return "PUERRES";

                case "52585":
                    return "PUPIALES";

                case "52612":
                    return "RICAURTE";

                case "52621":
                    return "ROBERTO PAYÁN (SAN JOSÉ)";

                case "52678":
                    return "SAMANIEGO";

                case "52683":
                    return "SANDONÁ";

                case "52685":
                    return "SAN BERNARDO";

                case "52687":
                    return "SAN LORENZO";

                case "52693":
                    return "SAN PABLO";

                case "52694":
                    return "SAN PEDRO DE CARTAGO";

                case "52696":
                    return "SANTA BÁRBARA";

                case "52699":
                    return "SANTACRUZ";

                case "52720":
                    return "SAPUYES";

                case "52786":
                    return "TAMINANGO";

                case "52788":
                    return "TANGUA";

                // The full name includes "SAN ANDRÉS", so a search for that phrase in this table
                // finds this code as well as 68669 and 88001. GetMunicipioDs returns "San Andrés
                // De Tumaco" here, so the same three hits come up in the mixed-case table, with
                // trailing spaces on the other two.
                case "52835":
                    return "SAN ANDRÉS DE TUMACO";

                case "52838":
                    return "TÚQUERRES";

                case "52885":
                    return "YACUANQUER";

                // This table returns just "CÚCUTA", but GetMunicipioDs returns "San José De
                // Cúcuta" for the same code. Here the mixed-case name is the longer one, the
                // reverse of the parenthetical cases, so neither table's value is always a prefix
                // or a shortened form of the other.
                case "54001":
                    return "CÚCUTA";

                case "54003":
                    return "ÁBREGO";

                case "54051":
                    return "ARBOLEDAS";

                case "54099":
                    return "BOCHALEMA";

                case "54109":
                    return "BUCARASICA";

                // GetMunicipioDs returns "Cácota" for this code, without " De Velasco". Entries
                // 54660 and 54743 in the same department also shorten in the mixed-case table, to
                // "Salazar" and "Silos".
                case "54125":
                    return "CÁCOTA DE VELASCO";

                case "54128":
                    return "CÁCHIRA";

                case "54172":
                    return "CHINÁCOTA";

                case "54174":
                    return "CHITAGÁ";

                case "54206":
                    return "CONVENCIÓN";

                case "54223":
                    return "CUCUTILLA";

                case "54239":
                    return "DURANIA";

                case "54245":
                    return "EL CARMEN";

                case "54250":
                    return "EL TARRA";

                case "54261":
                    return "EL ZULIA";

                case "54313":
                    return "GRAMALOTE";

                case "54344":
                    return "HACARÍ";

                case "54347":
                    return "HERRÁN";

                case "54377":
                    return "LABATECA";

                case "54385":
                    return "LA ESPERANZA";

                // GetMunicipioDs returns "La Playa " with a trailing space for this code, leaving
                // out "DE BELÉN". Equality between the two tables after upper-casing and trimming
                // therefore still fails here: "LA PLAYA" is not "LA PLAYA DE BELÉN".
                case "54398":
                    return "LA PLAYA DE BELÉN";

                case "54405":
                    return "LOS PATIOS";

                case "54418":
                    return "LOURDES";

                case "54480":
                    return "MUTISCUA";

                case "54498":
                    return "OCAÑA";

                case "54518":
                    return "PAMPLONA";

                case "54520":
                    return "PAMPLONITA";

                case "54553":
                    return "PUERTO SANTANDER";

                case "54599":
                    return "RAGONVALIA";

                // GetMunicipioDs shortens this to "Salazar", with no trailing space. Code that
                // shows the mixed-case name and stores the upper-case one records different text
                // for the same place; keeping the code as the stored value avoids depending on
                // either spelling.
                case "54660":
                    return "SALAZAR DE LAS PALMAS";

                case "54670":
                    return "SAN CALIXTO";

                case "54673":
                    return "SAN CAYETANO";

                case "54680":
                    return "SANTIAGO";

                case "54720":
                    return "SARDINATA";

                // GetMunicipioDs returns "Silos" here, the last word of this name rather than its
                // first words. This table also returns "SANTO DOMINGO" for 05690, so a prefix
                // search for "SANTO DOMINGO" here finds both codes, while in the mixed-case table
                // only 05690 starts with it.
                case "54743":
                    return "SANTO DOMINGO DE SILOS";

                case "54800":
                    return "TEORAMA";

                case "54810":
                    return "TIBÚ";

                case "54820":
                    return "TOLEDO";

                case "54871":
                    return "VILLA CARO";

                case "54874":
                    return "VILLA DEL ROSARIO";

                // Prefix 63 starts here, and its first entry shares the name "ARMENIA" with 05059
                // in department 05. Both tables return identical strings for the two codes, apart
                // from case, so only the code or the department name tells them apart.
                case "63001":
                    return "ARMENIA";

                case "63111":
                    return "BUENAVISTA";

                case "63130":
                    return "CALARCÁ";

                case "63190":
                    return "CIRCASIA";

                case "63212":
                    return "CÓRDOBA";

                case "63272":
                    return "FILANDIA";

                case "63302":
                    return "GÉNOVA";

                case "63401":
                    return "LA TEBAIDA";

                case "63470":
                    return "MONTENEGRO";

                case "63548":
                    return "PIJAO";

                case "63594":
                    return "QUIMBAYA";

                case "63690":
                    return "SALENTO";

                case "66001":
                    return "PEREIRA";

                case "66045":
                    return "APÍA";

                case "66075":
                    return "BALBOA";

                case "66088":
                    return "BELÉN DE UMBRÍA";

                case "66170":
                    return "DOSQUEBRADAS";

                case "66318":
                    return "GUÁTICA";

                case "66383":
                    return "LA CELIA";

                case "66400":
                    return "LA VIRGINIA";

                case "66440":
                    return "MARSELLA";

                case "66456":
                    return "MISTRATÓ";

                case "66572":
                    return "PUEBLO RICO";

                case "66594":
                    return "QUINCHÍA";

                case "66682":
                    return "SANTA ROSA DE CABAL";

                case "66687":
                    return "SANTUARIO";

                // Prefix 68, "Santander" in GetDepartamento, begins here. Not to be confused with
                // prefix 54, which GetDepartamento returns as "Norte de Santander"; a substring
                // match on "Santander" over department names finds both keys.
                case "68001":
                    return "BUCARAMANGA";

                case "68013":
                    return "AGUADA";

                case "68020":
                    return "ALBANIA";

                case "68051":
                    return "ARATOCA";

                case "68077":
                    return "BARBOSA";

                case "68079":
                    return "BARICHARA";

                case "68081":
                    return "BARRANCABERMEJA";

                case "68092":
                    return "BETULIA";

                case "68101":
                    return "BOLÍVAR";

                case "68121":
                    return "CABRERA";

                case "68132":
                    return "CALIFORNIA";

                case "68147":
                    return "CAPITANEJO";

                case "68152":
                    return "CARCASÍ";

                case "68160":
                    return "CEPITÁ";

                case "68162":
                    return "CERRITO";

                case "68167":
                    return "CHARALÁ";

                case "68169":
                    return "CHARTA";

                case "68176":
                    return "CHIMA";

                case "68179":
                    return "CHIPATÁ";

                case "68190":
                    return "CIMITARRA";

                case "68207":
                    return "CONCEPCIÓN";

                case "68209":
                    return "CONFINES";

                case "68211":
                    return "CONTRATACIÓN";

                case "68217":
                    return "COROMORO";

                case "68229":
                    return "CURITÍ";

                case "68235":
                    return "EL CARMEN DE CHUCURÍ";

                case "68245":
                    return "EL GUACAMAYO";

                case "68250":
                    return "EL PEÑÓN";

                case "68255":
                    return "EL PLAYÓN";

                case "68264":
                    return "ENCINO";

                case "68266":
                    return "ENCISO";

                case "68271":
                    return "FLORIÁN";

                case "68276":
                    return "FLORIDABLANCA";

                case "68296":
                    return "GALÁN";

                case "68298":
                    return "GÁMBITA";

                case "68307":
                    return "GIRÓN";

                case "68318":
                    return "GUACA";

                case "68320":
                    return "GUADALUPE";

                case "68322":
                    return "GUAPOTÁ";

                case "68324":
                    return "GUAVATÁ";

                case "68327":
                    return "GÜEPSA";

                case "68344":
                    return "HATO";

                case "68368":
                    return "JESÚS MARÍA";

                case "68370":
                    return "JORDÁN";

                case "68377":
                    return "LA BELLEZA";

                case "68385":
                    return "LANDÁZURI";

                case "68397":
                    return "LA PAZ";

                case "68406":
                    return "LEBRIJA";

                case "68418":
                    return "LOS SANTOS";

                case "68425":
                    return "MACARAVITA";

                case "68432":
                    return "MÁLAGA";

                case "68444":
                    return "MATANZA";

                case "68464":
                    return "MOGOTES";

                case "68468":
                    return "MOLAGAVITA";

                case "68498":
                    return "OCAMONTE";

                case "68500":
                    return "OIBA";

                case "68502":
                    return "ONZAGA";

                case "68522":
                    return "PALMAR";

                case "68524":
                    return "PALMAS DEL SOCORRO";

                case "68533":
                    return "PÁRAMO";

                case "68547":
                    return "PIEDECUESTA";

                case "68549":
                    return "PINCHOTE";

                case "68572":
                    return "PUENTE NACIONAL";

                case "68573":
                    return "PUERTO PARRA";

                case "68575":
                    return "PUERTO WILCHES";

                case "68615":
                    return "RIONEGRO";

                case "68655":
                    return "SABANA DE TORRES";

                // Same name as 88001 in department 88. GetMunicipioDs returns "San Andrés " for
                // both, so when a place is chosen from a list of names the code must travel with
                // the choice; mapping the text back would give two candidates.
                case "68669":
                    return "SAN ANDRÉS";

                case "68673":
                    return "SAN BENITO";

                case "68679":
                    return "SAN GIL";

                case "68682":
                    return "SAN JOAQUÍN";

                case "68684":
                    return "SAN JOSÉ DE MIRANDA";

                case "68686":
                    return "SAN MIGUEL";

                case "68689":
                    return "SAN VICENTE DE CHUCURÍ";

                case "68705":
                    return "SANTA BÁRBARA";

                case "68720":
                    return "SANTA HELENA DEL OPÓN";

                case "68745":
                    return "SIMACOTA";

                case "68755":
                    return "SOCORRO";

                case "68770":
                    return "SUAITA";

                case "68773":
                    return "SUCRE";

                case "68780":
                    return "SURATÁ";

                case "68820":
                    return "TONA";

                case "68855":
                    return "VALLE DE SAN JOSÉ";

                case "68861":
                    return "VÉLEZ";

                case "68867":
                    return "VETAS";

                case "68872":
                    return "VILLANUEVA";

                case "68895":
                    return "ZAPATOCA";

                case "70001":
                    return "SINCELEJO";

                case "70110":
                    return "BUENAVISTA";

                case "70124":
                    return "CAIMITO";

                case "70204":
                    return "COLOSÓ";

                case "70215":
                    return "COROZAL";

                case "70221":
                    return "COVEÑAS";

                case "70230":
                    return "CHALÁN";

                case "70233":
                    return "EL ROBLE";

                case "70235":
                    return "GALERAS";

                case "70265":
                    return "GUARANDA";

                case "70400":
                    return "LA UNIÓN";

                case "70418":
                    return "LOS PALMITOS";

                case "70429":
                    return "MAJAGUAL";

                case "70473":
                    return "MORROA";

                case "70508":
                    return "OVEJAS";

                case "70523":
                    return "PALMITO";

                case "70670":
                    return "SAMPUÉS";

                case "70678":
                    return "SAN BENITO ABAD";

                case "70702":
                    return "SAN JUAN DE BETULIA";

                case "70708":
                    return "SAN MARCOS";

                case "70713":
                    return "SAN ONOFRE";

                case "70717":
                    return "SAN PEDRO";

                case "70742":
                    return "SAN LUIS DE SINCÉ";

                case "70771":
                    return "SUCRE";

                case "70820":
                    return "SANTIAGO DE TOLÚ";

                case "70823":
                    return "TOLÚ VIEJO";

                case "73001":
                    return "IBAGUÉ";

                case "73024":
                    return "ALPUJARRA";

                case "73026":
                    return "ALVARADO";

                case "73030":
                    return "AMBALEMA";

                case "73043":
                    return "ANZOÁTEGUI";

                // GetMunicipioDs returns "Armero" for this code, with no parenthetical and no
                // trailing space. A label built from GetMunicipio and one from GetMunicipioDs for
                // 73055 thus differ in length as well as case.
                case "73055":
                    return "ARMERO (GUAYABAL)";

                case "73067":
                    return "ATACO";

                case "73124":
                    return "CAJAMARCA";

                case "73148":
                    return "CARMEN DE APICALÁ";

                case "73152":
                    return "CASABIANCA";

                case "73168":
                    return "CHAPARRAL";

                case "73200":
                    return "COELLO";

                case "73217":
                    return "COYAIMA";

                case "73226":
                    return "CUNDAY";

                case "73236":
                    return "DOLORES";

                case "73268":
                    return "ESPINAL";

                case "73270":
                    return "FALAN";

                case "73275":
                    return "FLANDES";

                case "73283":
                    return "FRESNO";

                case "73319":
                    return "GUAMO";

                case "73347":
                    return "HERVEO";

                case "73349":
                    return "HONDA";

                case "73352":
                    return "ICONONZO";

                case "73408":
                    return "LÉRIDA";

                case "73411":
                    return "LÍBANO";

                case "73443":
                    return "SAN SEBASTIÁN DE MARIQUITA";

                case "73449":
                    return "MELGAR";

                case "73461":
                    return "MURILLO";

                case "73483":
                    return "NATAGAIMA";

                case "73504":
                    return "ORTEGA";

                case "73520":
                    return "PALOCABILDO";

                case "73547":
                    return "PIEDRAS";

                case "73555":
                    return "PLANADAS";

                case "73563":
                    return "PRADO";

                case "73585":
                    return "PURIFICACIÓN";

                case "73616":
                    return "RIOBLANCO";

                case "73622":
                    return "RONCESVALLES";

                case "73624":
                    return "ROVIRA";

                case "73671":
                    return "SALDAÑA";

                case "73675":
                    return "SAN ANTONIO";

                case "73678":
                    return "SAN LUIS";

                case "73686":
                    return "SANTA ISABEL";

                case "73770":
                    return "SUÁREZ";

                case "73854":
                    return "VALLE DE SAN JUAN";

                case "73861":
                    return "VENADILLO";

                case "73870":
                    return "VILLAHERMOSA";

                case "73873":
                    return "VILLARRICA";

                case "76001":
                    return "CALI";

                case "76020":
                    return "ALCALÁ";

                case "76036":
                    return "ANDALUCÍA";

                case "76041":
                    return "ANSERMANUEVO";

                case "76054":
                    return "ARGELIA";

                case "76100":
                    return "BOLÍVAR";

                case "76109":
                    return "BUENAVENTURA";

                case "76111":
                    return "GUADALAJARA DE BUGA";

                case "76113":
                    return "BUGALAGRANDE";

                case "76122":
                    return "CAICEDONIA";

                // GetMunicipioDs returns "Calima". The parenthetical here is written without an
                // accent, while 27150 in this table spells "DARIÉN" with one; an accent-sensitive
                // search for either spelling finds only one of the two entries.
                case "76126":
                    return "CALIMA (DARIEN)";

                case "76130":
                    return "CANDELARIA";

                case "76147":
                    return "CARTAGO";

                case "76233":
                    return "DAGUA";

                case "76243":
                    return "EL ÁGUILA";

                case "76246":
                    return "EL CAIRO";

                case "76248":
                    return "EL CERRITO";

                case "76250":
                    return "EL DOVIO";

                case "76275":
                    return "FLORIDA";

                case "76306":
                    return "GINEBRA";

                case "76318":
                    return "GUACARÍ";

                case "76364":
                    return "JAMUNDÍ";

                case "76377":
                    return "LA CUMBRE";

                case "76400":
                    return "LA UNIÓN";

                case "76403":
                    return "LA VICTORIA";

                case "76497":
                    return "OBANDO";

                case "76520":
                    return "PALMIRA";

                case "76563":
                    return "PRADERA";

                case "76606":
                    return "RESTREPO";

                case "76616":
                    return "RIOFRÍO";

                case "76622":
                    return "ROLDANILLO";

                case "76670":
                    return "SAN PEDRO";

                case "76736":
                    return "SEVILLA";

                case "76823":
                    return "TORO";

                case "76828":
                    return "TRUJILLO";

                case "76834":
                    return "TULUÁ";

                case "76845":
                    return "ULLOA";

                case "76863":
                    return "VERSALLES";

                case "76869":
                    return "VIJES";

                case "76890":
                    return "YOTOCO";

                case "76892":
                    return "YUMBO";

                case "76895":
                    return "ZARZAL";

                case "81001":
                    return "ARAUCA";

                case "81065":
                    return "ARAUQUITA";

                case "81220":
                    return "CRAVO NORTE";

                case "81300":
                    return "FORTUL";

                case "81591":
                    return "PUERTO RONDÓN";

                case "81736":
                    return "SARAVENA";

                case "81794":
                    return "TAME";

                case "85001":
                    return "YOPAL";

                case "85010":
                    return "AGUAZUL";

                case "85015":
                    return "CHÁMEZA";

                case "85125":
                    return "HATO COROZAL";

                case "85136":
                    return "LA SALINA";

                case "85139":
                    return "MANÍ";

                case "85162":
                    return "MONTERREY";

                case "85225":
                    return "NUNCHÍA";

                case "85230":
                    return "OROCUÉ";

                case "85250":
                    return "PAZ DE ARIPORO";

                case "85263":
                    return "PORE";

                case "85279":
                    return "RECETOR";

                case "85300":
                    return "SABANALARGA";

                case "85315":
                    return "SÁCAMA";

                case "85325":
                    return "SAN LUIS DE PALENQUE";

                case "85400":
                    return "TÁMARA";

                case "85410":
                    return "TAURAMENA";

                case "85430":
                    return "TRINIDAD";

                case "85440":
                    return "VILLANUEVA";

                case "86001":
                    return "MOCOA";

                case "86219":
                    return "COLÓN";

                case "86320":
                    return "ORITO";

                case "86568":
                    return "PUERTO ASÍS";

                case "86569":
                    return "PUERTO CAICEDO";

                case "86571":
                    return "PUERTO GUZMÁN";

                case "86573":
                    return "PUERTO LEGUÍZAMO";

                case "86749":
                    return "SIBUNDOY";

                case "86755":
                    return "SAN FRANCISCO";

                case "86757":
                    return "SAN MIGUEL";

                case "86760":
                    return "SANTIAGO";

                case "86865":
                    return "VALLE DEL GUAMUEZ";

                case "86885":
                    return "VILLAGARZÓN";

                // The first of the two entries under prefix 88, which GetDepartamento resolves to
                // "San Andrés y Providencia". The department name joins the names of 88001 and
                // 88564, so a label built from municipality plus department repeats part of the
                // text.
                case "88001":
                    return "SAN ANDRÉS";

                case "88564":
                    return "PROVIDENCIA";

                case "91001":
                    return "LETICIA";

                case "91263":
                    return "EL ENCANTO";

                case "91405":
                    return "LA CHORRERA";

                case "91407":
                    return "LA PEDRERA";

                // "LA VICTORIA" is also the name for 15401 and 76403, so this string appears under
                // three prefixes. GetMunicipioDs returns "La Victoria " with a trailing space for
                // all three.
                case "91430":
                    return "LA VICTORIA";

                // The separator is an en dash, while GetMunicipioDs returns "Mirití - Paraná" with
                // an ASCII hyphen. Like 19532 and 19548, this entry will not match a hyphenated
                // search string under ordinal comparison.
                case "91460":
                    return "MIRITÍ – PARANÁ";

                case "91530":
                    return "PUERTO ALEGRÍA";

                case "91536":
                    return "PUERTO ARICA";

                case "91540":
                    return "PUERTO NARIÑO";

                // "PUERTO SANTANDER" is also returned for 54553, in department 54. Both codes
                // return "Puerto Santander " with a trailing space from GetMunicipioDs, so the
                // mixed-case values are equal strings for two places.
                case "91669":
                    return "PUERTO SANTANDER";

                case "91798":
                    return "TARAPACÁ";

                case "94001":
                    return "INÍRIDA";

                // This table joins the name into one word, while GetMunicipioDs returns "Barranco
                // Minas " as two words with a trailing space. After upper-casing and trimming, the
                // two still differ by the inner space.
                case "94343":
                    return "BARRANCOMINAS";

                case "94663":
                    return "MAPIRIPANA";

                case "94883":
                    return "SAN FELIPE";

                case "94884":
                    return "PUERTO COLOMBIA";

                case "94885":
                    return "LA GUADALUPE";

                case "94886":
                    return "CACAHUAL";

                case "94887":
                    return "PANA PANA";

                // GetMunicipioDs returns just "Morichal" for this code. It is the last of the
                // codes under prefix 94, several of which are numbered one after another from
                // 94883 to 94888.
                case "94888":
                    return "MORICHAL NUEVO";

                case "95001":
                    return "SAN JOSÉ DEL GUAVIARE";

                case "95015":
                    return "CALAMAR";

                case "95025":
                    return "EL RETORNO";

                case "95200":
                    return "MIRAFLORES";

                case "97001":
                    return "MITÚ";

                case "97161":
                    return "CARURÚ";

                case "97511":
                    return "PACOA";

                case "97666":
                    return "TARAIRA";

                case "97777":
                    return "PAPUNAHUA";

                case "97889":
                    return "YAVARATÉ";

                // Prefix 99 is the last group; GetDepartamento("99") returns "Vichada".
                // GetMunicipioDs returns "Puerto Carreño " for this code with a trailing space,
                // one of the trimming cases noted at GetMunicipioDs.
                case "99001":
                    return "PUERTO CARREÑO";

                case "99524":
                    return "LA PRIMAVERA";

                case "99624":
                    return "SANTA ROSALÍA";

                // Last labelled case of this switch; "99773" maps to "CUMARIBO". Codes above it,
                // and any code not listed, fall to the default below.
                case "99773":
                    return "CUMARIBO";

                // Null, empty input, codes without their leading zero such as "5001", two-digit
                // department codes and any other unlisted string all return String.Empty. Every
                // name above is non-empty, so string.IsNullOrEmpty on the result is enough to
                // detect a miss, and the result never needs a null check.
                default:
                    return String.Empty;
            }
        }

        /// <summary>
        /// Mixed-case counterpart of GetMunicipio for five-digit codes, e.g. "05001" gives
        /// "Medellín" here and "MEDELLÍN" there. The two tables are separate literals, and for some
        /// codes they differ in more than case: parenthetical or dashed suffixes in GetMunicipio
        /// are absent here, a few names differ, and some values here end with a space. Converting
        /// one result into the other with ToUpper or ToLower is therefore not reliable; call the
        /// method whose form is wanted.
        /// </summary>
        public static string GetMunicipioDs(string inputString)
        {
            // Uses the same ordinal switch and String.Empty default as the other methods, so null
            // and unknown codes do not throw. Nothing links this switch to the one in
            // GetMunicipio, so a code added to only one of them resolves only there, and a rename
            // in one leaves the other unchanged.
            switch (inputString)
            {
                // For this code the two tables agree once case is folded:
                // "Medellín".ToUpperInvariant() is "MEDELLÍN", the value GetMunicipio returns.
                // Many entries work this way, but the ones with trailing spaces, parentheticals or
                // other wording do not, so comparisons should not assume it.
                case "05001":
                    return "Medellín";

                case "05002":
                    return "Abejorral";

                case "05004":
                    return "Abriaquí";

                case "05021":
                    return "Alejandría";

                case "05030":
                    return "Amagá";

                case "05031":
                    return "Amalfi";

                case "05034":
                    return "Andes";

                case "05036":
                    return "Angelópolis";

                case "05038":
                    return "Angostura";

                case "05040":
                    return "Anorí";

                case "05042":
                    return "Santa Fé De Antioquia";

                case "05044":
                    return "Anzá";

                case "05045":
                    return "Apartadó";

                case "05051":
                    return "Arboletes";

                case "05055":
                    return "Argelia";

                case "05059":
                    return "Armenia";

                case "05079":
                    return "Barbosa";

                case "05086":
                    return "Belmira";

                case "05088":
                    return "Bello";

                case "05091":
                    return "Betania";

                case "05093":
                    return "Betulia";

                // This value ends with a space, so "Ciudad Bolívar ".Length is 15, and an equality
                // test against "Ciudad Bolívar" is false. Trim the result before comparing it,
                // using it as a key, or joining it with punctuation such as a comma, which would
                // otherwise follow a space.
                case "05101":
                    return "Ciudad Bolívar ";

                case "05107":
                    return "Briceño";

                case "05113":
                    return "Buriticá";

                case "05120":
                    return "Cáceres";

                case "05125":
                    return "Caicedo";

                case "05129":
                    return "Caldas";

                case "05134":
                    return "Campamento";

                case "05138":
                    return "Cañasgordas";

                case "05142":
                    return "Caracolí";

                case "05145":
                    return "Caramanta";

                case "05147":
                    return "Carepa";

                case "05148":
                    return "El Carmen De Viboral";

                case "05150":
                    return "Carolina";

                case "05154":
                    return "Caucasia";

                case "05172":
                    return "Chigorodó";

                case "05190":
                    return "Cisneros";

                case "05197":
                    return "Cocorná";

                case "05206":
                    return "Concepción";

                case "05209":
                    return "Concordia";

                case "05212":
                    return "Copacabana";

                case "05234":
                    return "Dabeiba";

                case "05237":
                    return "Donmatías";

                case "05240":
                    return "Ebéjico";

                // "El Bagre " is 9 characters including the trailing space. Upper-casing it gives
                // "EL BAGRE ", which GetMunicipio's "EL BAGRE" does not equal until the space is
                // trimmed. Trailing spaces here appear on some multi-word names but not all, e.g.
                // "Santa Fé De Antioquia" has none.
                case "05250":
                    return "El Bagre ";

                case "05264":
                    return "Entrerríos";

                case "05266":
                    return "Envigado";

                case "05282":
                    return "Fredonia";

                case "05284":
                    return "Frontino";

                case "05306":
                    return "Giraldo";

                case "05308":
                    return "Girardota";

                case "05310":
                    return "Gómez Plata ";

                case "05313":
                    return "Granada";

                case "05315":
                    return "Guadalupe";

                case "05318":
                    return "Guarne";

                case "05321":
                    return "Guatapé";

                case "05347":
                    return "Heliconia";

                case "05353":
                    return "Hispania";

                case "05360":
                    return "Itagüí";

                case "05361":
                    return "Ituango";

                case "05364":
                    return "Jardín";

                case "05368":
                    return "Jericó";

                case "05376":
                    return "La Ceja ";

                case "05380":
                    return "La Estrella ";

                case "05390":
                    return "La Pintada ";

                case "05400":
                    return "La Unión ";

                case "05411":
                    return "Liborina";

                case "05425":
                    return "Maceo";

                case "05440":
                    return "Marinilla";

                case "05467":
                    return "Montebello";

                case "05475":
                    return "Murindó";

                case "05480":
                    return "Mutatá";

                case "05483":
                    return "Nariño";

                case "05490":
                    return "Necoclí";

                case "05495":
                    return "Nechí";

                case "05501":
                    return "Olaya";

                case "05541":
                    return "Peñol";

                case "05543":
                    return "Peque";

                case "05576":
                    return "Pueblorrico";

                case "05579":
                    return "Puerto Berrío ";

                case "05585":
                    return "Puerto Nare ";

                case "05591":
                    return "Puerto Triunfo ";

                case "05604":
                    return "Remedios";

                case "05607":
                    return "Retiro";

                case "05615":
                    return "Rionegro";

                case "05628":
                    return "Sabanalarga";

                case "05631":
                    return "Sabaneta";

                case "05642":
                    return "Salgar";

                case "05647":
                    return "San Andrés De Cuerquía";

                case "05649":
                    return "San Carlos ";

                case "05652":
                    return "San Francisco ";

                case "05656":
                    return "San Jerónimo ";

                // Trailing space again, on a name with several words. The trimmed value "San José
                // De La Montaña" upper-cases to the string GetMunicipio returns for 05658, so for
                // this code trim plus ToUpperInvariant does bring the tables together.
                case "05658":
                    return "San José De La Montaña ";

                case "05659":
                    return "San Juan De Urabá";

                case "05660":
                    return "San Luis ";

                case "05664":
                    return "San Pedro De Los Milagros ";

                case "05665":
                    return "San Pedro De Urabá";

                case "05667":
                    return "San Rafael ";

                case "05670":
                    return "San Roque ";

                case "05674":
                    return "San Vicente Ferrer";

                case "05679":
                    return "Santa Bárbara ";

                case "05686":
                    return "Santa Rosa De Osos";

                case "05690":
                    return "Santo Domingo ";

                case "05697":
                    return "El Santuario ";

                case "05736":
                    return "Segovia";

                case "05756":
                    return "Sonsón";

                case "05761":
                    return "Sopetrán";

                case "05789":
                    return "Támesis";

                case "05790":
                    return "Tarazá";

                case "05792":
                    return "Tarso";

                case "05809":
                    return "Titiribí";

                case "05819":
                    return "Toledo";

                case "05837":
                    return "Turbo";

                case "05842":
                    return "Uramita";

                case "05847":
                    return "Urrao";

                case "05854":
                    return "Valdivia";

                case "05856":
                    return "Valparaíso";

                case "05858":
                    return "Vegachí";

                case "05861":
                    return "Venecia";

                case "05873":
                    return "Vigía Del Fuerte";

                case "05885":
                    return "Yalí";

                case "05887":
                    return "Yarumal";

                case "05890":
                    return "Yolombó";

                case "05893":
                    return "Yondó";

                case "05895":
                    return "Zaragoza";

                case "08001":
                    return "Barranquilla";

                case "08078":
                    return "Baranoa";

                case "08137":
                    return "Campo De La Cruz";

                case "08141":
                    return "Candelaria";

                case "08296":
                    return "Galapa";

                case "08372":
                    return "Juan De Acosta";

                case "08421":
                    return "Luruaco";

                case "08433":
                    return "Malambo";

                case "08436":
                    return "Manatí";

                case "08520":
                    return "Palmar De Varela";

                case "08549":
                    return "Piojó";

                case "08558":
                    return "Polonuevo";

                case "08560":
                    return "Ponedera";

                case "08573":
                    return "Puerto Colombia ";

                case "08606":
                    return "Repelón";

                case "08634":
                    return "Sabanagrande";

                case "08638":
                    return "Sabanalarga";

                case "08675":
                    return "Santa Lucía ";

                case "08685":
                    return "Santo Tomás ";

                case "08758":
                    return "Soledad";

                case "08770":
                    return "Suan";

                case "08832":
                    return "Tubará";

                case "08849":
                    return "Usiacurí";

                // The mixed-case value keeps the comma and the "D.C." of GetMunicipio's "BOGOTÁ,
                // D.C.", while GetDepartamento("11") is just "Bogotá". The comma matters for
                // comma-separated output, as with the upper-case value.
                case "11001":
                    return "Bogotá, D.C.";

                case "13001":
                    return "Cartagena De Indias";

                case "13006":
                    return "Achí";

                case "13030":
                    return "Altos Del Rosario";

                case "13042":
                    return "Arenal";

                case "13052":
                    return "Arjona";

                case "13062":
                    return "Arroyohondo";

                case "13074":
                    return "Barranco De Loba";

                case "13140":
                    return "Calamar";

                case "13160":
                    return "Cantagallo";

                case "13188":
                    return "Cicuco";

                case "13212":
                    return "Córdoba";

                case "13222":
                    return "Clemencia";

                case "13244":
                    return "El Carmen De Bolívar";

                case "13248":
                    return "El Guamo ";

                case "13268":
                    return "El Peñón ";

                case "13300":
                    return "Hatillo De Loba";

                case "13430":
                    return "Magangué";

                case "13433":
                    return "Mahates";

                case "13440":
                    return "Margarita";

                case "13442":
                    return "María La Baja";

                case "13458":
                    return "Montecristo";

                case "13468":
                    return "Mompós";

                case "13473":
                    return "Morales";

                case "13490":
                    return "Norosí";

                case "13549":
                    return "Pinillos";

                case "13580":
                    return "Regidor";

                case "13600":
                    return "Río Viejo ";

                case "13620":
                    return "San Cristóbal ";

                case "13647":
                    return "San Estanislao ";

                case "13650":
                    return "San Fernando ";

                case "13654":
                    return "San Jacinto ";

                case "13655":
                    return "San Jacinto Del Cauca";

                case "13657":
                    return "San Juan Nepomuceno";

                case "13667":
                    return "San Martín De Loba";

                // The same string, "San Pablo " with its trailing space, is returned for 52693. In
                // the upper-case table the two differ ("SAN PABLO SUR" and "SAN PABLO"), so
                // choosing which method feeds a name-based lookup decides whether these two places
                // can be told apart.
                case "13670":
                    return "San Pablo ";

                case "13673":
                    return "Santa Catalina ";

                // Also returned for 19701; GetMunicipio names this code "SANTA ROSA DE LIMA" and
                // 19701 "SANTA ROSA". Any grouping of places by the mixed-case name merges the two
                // codes into one group.
                case "13683":
                    return "Santa Rosa ";

                case "13688":
                    return "Santa Rosa Del Sur";

                case "13744":
                    return "Simití";

                case "13760":
                    return "Soplaviento";

                case "13780":
                    return "Talaigua Nuevo ";

                case "13810":
                    return "Tiquisio";

                case "13836":
                    return "Turbaco";

                case "13838":
                    return "Turbaná";

                case "13873":
                    return "Villanueva";

                case "13894":
                    return "Zambrano";

                case "15001":
                    return "Tunja";

                case "15022":
                    return "Almeida";

                case "15047":
                    return "Aquitania";

                case "15051":
                    return "Arcabuco";

                case "15087":
                    return "Belén";

                case "15090":
                    return "Berbeo";

                case "15092":
                    return "Betéitiva";

                case "15097":
                    return "Boavita";

                case "15104":
                    return "Boyacá";

                case "15106":
                    return "Briceño";

                case "15109":
                    return "Buenavista";

                case "15114":
                    return "Busbanzá";

                case "15131":
                    return "Caldas";

                case "15135":
                    return "Campohermoso";

                case "15162":
                    return "Cerinza";

                case "15172":
                    return "Chinavita";

                case "15176":
                    return "Chiquinquirá";

                case "15180":
                    return "Chiscas";

                case "15183":
                    return "Chita";

                case "15185":
                    return "Chitaraque";

                case "15187":
                    return "Chivatá";

                case "15189":
                    return "Ciénega";

                case "15204":
                    return "Cómbita";

                case "15212":
                    return "Coper";

                case "15215":
                    return "Corrales";

                case "15218":
                    return "Covarachía";

                case "15223":
                    return "Cubará";

                case "15224":
                    return "Cucaita";

                case "15226":
                    return "Cuítiva";

                case "15232":
                    return "Chíquiza";

                case "15236":
                    return "Chivor";

                case "15238":
                    return "Duitama";

                case "15244":
                    return "El Cocuy ";

                case "15248":
                    return "El Espino ";

                case "15272":
                    return "Firavitoba";

                case "15276":
                    return "Floresta";

                case "15293":
                    return "Gachantivá";

                case "15296":
                    return "Gámeza";

                case "15299":
                    return "Garagoa";

                case "15317":
                    return "Guacamayas";

                case "15322":
                    return "Guateque";

                case "15325":
                    return "Guayatá";

                case "15332":
                    return "Güicán De La Sierra";

                case "15362":
                    return "Iza";

                case "15367":
                    return "Jenesano";

                case "15368":
                    return "Jericó";

                case "15377":
                    return "Labranzagrande";

                case "15380":
                    return "La Capilla ";

                case "15401":
                    return "La Victoria ";

                case "15403":
                    return "La Uvita ";

                case "15407":
                    return "Villa De Leyva";

                case "15425":
                    return "Macanal";

                case "15442":
                    return "Maripí";

                case "15455":
                    return "Miraflores";

                case "15464":
                    return "Mongua";

                case "15466":
                    return "Monguí";

                case "15469":
                    return "Moniquirá";

                case "15476":
                    return "Motavita";

                case "15480":
                    return "Muzo";

                case "15491":
                    return "Nobsa";

                case "15494":
                    return "Nuevo Colón ";

                case "15500":
                    return "Oicatá";

                case "15507":
                    return "Otanche";

                case "15511":
                    return "Pachavita";

                case "15514":
                    return "Páez";

                case "15516":
                    return "Paipa";

                case "15518":
                    return "Pajarito";

                case "15522":
                    return "Panqueba";

                case "15531":
                    return "Pauna";

                case "15533":
                    return "Paya";

                case "15537":
                    return "Paz De Río";

                case "15542":
                    return "Pesca";

                case "15550":
                    return "Pisba";

                case "15572":
                    return "Puerto Boyacá ";

                case "15580":
                    return "Quípama";

                case "15599":
                    return "Ramiriquí";

                case "15600":
                    return "Ráquira";

                case "15621":
                    return "Rondón";

                case "15632":
                    return "Saboyá";

                case "15638":
                    return "Sáchica";

                case "15646":
                    return "Samacá";

                case "15660":
                    return "San Eduardo ";

                case "15664":
                    return "San José De Pare";

                case "15667":
                    return "San Luis De Gaceno";

                case "15673":
                    return "San Mateo ";

                case "15676":
                    return "San Miguel De Sema";

                case "15681":
                    return "San Pablo De Borbur";

                case "15686":
                    return "Santana";

                case "15690":
                    return "Santa María ";

                case "15693":
                    return "Santa Rosa De Viterbo";

                case "15696":
                    return "Santa Sofía ";

                case "15720":
                    return "Sativanorte";

                case "15723":
                    return "Sativasur";

                case "15740":
                    return "Siachoque";

                case "15753":
                    return "Soatá";

                case "15755":
                    return "Socotá";

                case "15757":
                    return "Socha";

                case "15759":
                    return "Sogamoso";

                case "15761":
                    return "Somondoco";

                case "15762":
                    return "Sora";

                case "15763":
                    return "Sotaquirá";

                case "15764":
                    return "Soracá";

                case "15774":
                    return "Susacón";

                case "15776":
                    return "Sutamarchán";

                case "15778":
                    return "Sutatenza";

                case "15790":
                    return "Tasco";

                case "15798":
                    return "Tenza";

                case "15804":
                    return "Tibaná";

                case "15806":
                    return "Tibasosa";

                case "15808":
                    return "Tinjacá";

                case "15810":
                    return "Tipacoque";

                case "15814":
                    return "Toca";

                case "15816":
                    return "Togüí";

                case "15820":
                    return "Tópaga";

                case "15822":
                    return "Tota";

                case "15832":
                    return "Tununguá";

                case "15835":
                    return "Turmequé";

                case "15837":
                    return "Tuta";

                case "15839":
                    return "Tutazá";

                case "15842":
                    return "Úmbita";

                case "15861":
                    return "Ventaquemada";

                case "15879":
                    return "Viracachá";

                case "15897":
                    return "Zetaquira";

                case "17001":
                    return "Manizales";

                case "17013":
                    return "Aguadas";

                case "17042":
                    return "Anserma";

                case "17050":
                    return "Aranzazu";

                case "17088":
                    return "Belalcázar";

                case "17174":
                    return "Chinchiná";

                case "17272":
                    return "Filadelfia";

                case "17380":
                    return "La Dorada ";

                case "17388":
                    return "La Merced ";

                case "17433":
                    return "Manzanares";

                case "17442":
                    return "Marmato";

                case "17444":
                    return "Marquetalia";

                case "17446":
                    return "Marulanda";

                case "17486":
                    return "Neira";

                case "17495":
                    return "Norcasia";

                case "17513":
                    return "Pácora";

                case "17524":
                    return "Palestina";

                case "17541":
                    return "Pensilvania";

                case "17614":
                    return "Riosucio";

                case "17616":
                    return "Risaralda";

                case "17653":
                    return "Salamina";

                case "17662":
                    return "Samaná";

                case "17665":
                    return "San José ";

                case "17777":
                    return "Supía";

                case "17867":
                    return "Victoria";

                case "17873":
                    return "Villamaría";

                case "17877":
                    return "Viterbo";

                case "18001":
                    return "Florencia";

                case "18029":
                    return "Albania";

                case "18094":
                    return "Belén De Los Andaquíes";

                case "18150":
                    return "Cartagena Del Chairá";

                case "18205":
                    return "Curillo";

                case "18247":
                    return "El Doncello ";

                case "18256":
                    return "El Paujíl ";

                case "18410":
                    return "La Montañita ";

                case "18460":
                    return "Milán";

                case "18479":
                    return "Morelia";

                case "18592":
                    return "Puerto Rico ";

                case "18610":
                    return "San José Del Fragua";

                case "18753":
                    return "San Vicente Del Caguán";

                case "18756":
                    return "Solano";

                case "18785":
                    return "Solita";

                case "18860":
                    return "Valparaíso";

                case "19001":
                    return "Popayán";

                case "19022":
                    return "Almaguer";

                case "19050":
                    return "Argelia";

                case "19075":
                    return "Balboa";

                case "19100":
                    return "Bolívar";

                case "19110":
                    return "Buenos Aires ";

                case "19130":
                    return "Cajibío";

                case "19137":
                    return "Caldono";

                case "19142":
                    return "Caloto";

                case "19212":
                    return "Corinto";

                case "19256":
                    return "El Tambo ";

                case "19290":
                    return "Florencia";

                case "19300":
                    return "Guachené";

                case "19318":
                    return "Guapí";

                case "19355":
                    return "Inzá";

                case "19364":
                    return "Jambaló";

                case "19392":
                    return "La Sierra ";

                case "19397":
                    return "La Vega ";

                case "19418":
                    return "López De Micay";

                case "19450":
                    return "Mercaderes";

                case "19455":
                    return "Miranda";

                case "19473":
                    return "Morales";

                case "19513":
                    return "Padilla";

                // Equal to the value for 15514, also "Páez". GetMunicipio gives "PÁEZ -
                // BELALCAZAR" for this code, so the upper-case table separates the two places by
                // name and this one does not.
                case "19517":
                    return "Páez";

                // Only "Patía", whereas GetMunicipio adds "– EL BORDO" after an en dash. Splitting
                // the upper-case value at a hyphen would not recover this name, because the dash
                // there is not a hyphen character.
                case "19532":
                    return "Patía";

                case "19533":
                    return "Piamonte";

                // Uses an ASCII hyphen where GetMunicipio uses an en dash for the same code.
                // Upper-casing this value gives "PIENDAMÓ - TUNÍA", which differs from the
                // upper-case table in that one character, so an ordinal comparison fails.
                case "19548":
                    return "Piendamó - Tunía";

                case "19573":
                    return "Puerto Tejada ";

                // Just "Puracé", while GetMunicipio returns "PURACÉ - COCONUCO". Here the
                // upper-case table uses a hyphen, so splitting its value at " - " and title-casing
                // the first part would give this name; that rule fails for en-dash entries such as
                // 19532.
                case "19585":
                    return "Puracé";

                case "19622":
                    return "Rosas";

                case "19693":
                    return "San Sebastián ";

                case "19698":
                    return "Santander De Quilichao";

                case "19701":
                    return "Santa Rosa ";

                case "19743":
                    return "Silvia";

                case "19760":
                    return "Sotara";

                case "19780":
                    return "Suárez";

                case "19785":
                    return "Sucre";

                case "19807":
                    return "Timbío";

                case "19809":
                    return "Timbiquí";

                case "19821":
                    return "Toribío";

                case "19824":
                    return "Totoró";

                case "19845":
                    return "Villa Rica ";

                case "20001":
                    return "Valledupar";

                case "20011":
                    return "Aguachica";

                case "20013":
                    return "Agustín Codazzi ";

                case "20032":
                    return "Astrea";

                case "20045":
                    return "Becerril";

                case "20060":
                    return "Bosconia";

                case "20175":
                    return "Chimichagua";

                case "20178":
                    return "Chiriguaná";

                case "20228":
                    return "Curumaní";

                case "20238":
                    return "El Copey ";

                case "20250":
                    return "El Paso ";

                case "20295":
                    return "Gamarra";

                case "20310":
                    return "González";

                case "20383":
                    return "La Gloria ";

                case "20400":
                    return "La Jagua De Ibirico";

                case "20443":
                    return "Manaure Balcón Del Cesar";

                case "20517":
                    return "Pailitas";

                case "20550":
                    return "Pelaya";

                case "20570":
                    return "Pueblo Bello ";

                case "20614":
                    return "Río De Oro";

                case "20621":
                    return "La Paz ";

                case "20710":
                    return "San Alberto ";

                case "20750":
                    return "San Diego ";

                // The same "San Martín " is returned for 50689, while GetMunicipio says "SAN
                // MARTÍN" here and "SAN MARTÍN DE LOS LLANOS" at 50689. Like San Pablo and Santa
                // Rosa, this pair shows the mixed-case table merging names the upper-case one
                // keeps apart.
                case "20770":
                    return "San Martín ";

                case "20787":
                    return "Tamalameque";

                case "23001":
                    return "Montería";

                case "23068":
                    return "Ayapel";

                case "23079":
                    return "Buenavista";

                case "23090":
                    return "Canalete";

                case "23162":
                    return "Cereté";

                case "23168":
                    return "Chimá";

                case "23182":
                    return "Chinú";

                case "23189":
                    return "Ciénaga De Oro";

                case "23300":
                    return "Cotorra";

                case "23350":
                    return "La Apartada ";

                case "23417":
                    return "Lorica";

                case "23419":
                    return "Los Córdobas ";

                case "23464":
                    return "Momil";

                case "23466":
                    return "Montelíbano";

                case "23500":
                    return "Moñitos";

                case "23555":
                    return "Planeta Rica ";

                case "23570":
                    return "Pueblo Nuevo ";

                case "23574":
                    return "Puerto Escondido ";

                case "23580":
                    return "Puerto Libertador ";

                case "23586":
                    return "Purísima De La Concepción";

                case "23660":
                    return "Sahagún";

                case "23670":
                    return "San Andrés De Sotavento";

                case "23672":
                    return "San Antero ";

                case "23675":
                    return "San Bernardo Del Viento";

                case "23678":
                    return "San Carlos ";

                case "23682":
                    return "San José De Uré";

                case "23686":
                    return "San Pelayo ";

                case "23807":
                    return "Tierralta";

                case "23815":
                    return "Tuchín";

                case "23855":
                    return "Valencia";

                case "25001":
                    return "Agua De Dios";

                case "25019":
                    return "Albán";

                case "25035":
                    return "Anapoima";

                case "25040":
                    return "Anolaima";

                case "25053":
                    return "Arbeláez";

                case "25086":
                    return "Beltrán";

                case "25095":
                    return "Bituima";

                case "25099":
                    return "Bojacá";

                case "25120":
                    return "Cabrera";

                case "25123":
                    return "Cachipay";

                case "25126":
                    return "Cajicá";

                case "25148":
                    return "Caparrapí";

                case "25151":
                    return "Cáqueza";

                case "25154":
                    return "Carmen De Carupa";

                case "25168":
                    return "Chaguaní";

                case "25175":
                    return "Chía";

                case "25178":
                    return "Chipaque";

                case "25181":
                    return "Choachí";

                case "25183":
                    return "Chocontá";

                case "25200":
                    return "Cogua";

                case "25214":
                    return "Cota";

                case "25224":
                    return "Cucunubá";

                case "25245":
                    return "El Colegio ";

                case "25258":
                    return "El Peñón ";

                case "25260":
                    return "El Rosal ";

                case "25269":
                    return "Facatativá";

                case "25279":
                    return "Fómeque";

                case "25281":
                    return "Fosca";

                case "25286":
                    return "Funza";

                case "25288":
                    return "Fúquene";

                case "25290":
                    return "Fusagasugá";

                case "25293":
                    return "Gachalá";

                case "25295":
                    return "Gachancipá";

                case "25297":
                    return "Gachetá";

                case "25299":
                    return "Gama";

                case "25307":
                    return "Girardot";

                case "25312":
                    return "Granada";

                case "25317":
                    return "Guachetá";

                case "25320":
                    return "Guaduas";

                case "25322":
                    return "Guasca";

                case "25324":
                    return "Guataquí";

                case "25326":
                    return "Guatavita";

                case "25328":
                    return "Guayabal De Síquima";

                case "25335":
                    return "Guayabetal";

                case "25339":
                    return "Gutiérrez";

                case "25368":
                    return "Jerusalén";

                case "25372":
                    return "Junín";

                case "25377":
                    return "La Calera ";

                case "25386":
                    return "La Mesa ";

                case "25394":
                    return "La Palma ";

                case "25398":
                    return "La Peña ";

                case "25402":
                    return "La Vega ";

                case "25407":
                    return "Lenguazaque";

                case "25426":
                    return "Machetá";

                case "25430":
                    return "Madrid";

                case "25436":
                    return "Manta";

                case "25438":
                    return "Medina";

                case "25473":
                    return "Mosquera";

                case "25483":
                    return "Nariño";

                case "25486":
                    return "Nemocón";

                case "25488":
                    return "Nilo";

                case "25489":
                    return "Nimaima";

                case "25491":
                    return "Nocaima";

                case "25506":
                    return "Venecia";

                case "25513":
                    return "Pacho";

                case "25518":
                    return "Paime";

                case "25524":
                    return "Pandi";

                case "25530":
                    return "Paratebueno";

                case "25535":
                    return "Pasca";

                case "25572":
                    return "Puerto Salgar ";

                case "25580":
                    return "Pulí";

                case "25592":
                    return "Quebradanegra";

                case "25594":
                    return "Quetame";

                case "25596":
                    return "Quipile";

                case "25599":
                    return "Apulo";

                case "25612":
                    return "Ricaurte";

                case "25645":
                    return "San Antonio Del Tequendama";

                case "25649":
                    return "San Bernardo ";

                case "25653":
                    return "San Cayetano ";

                case "25658":
                    return "San Francisco ";

                case "25662":
                    return "San Juan De Rioseco";

                case "25718":
                    return "Sasaima";

                case "25736":
                    return "Sesquilé";

                case "25740":
                    return "Sibaté";

                case "25743":
                    return "Silvania";

                case "25745":
                    return "Simijaca";

                case "25754":
                    return "Soacha";

                case "25758":
                    return "Sopó";

                case "25769":
                    return "Subachoque";

                case "25772":
                    return "Suesca";

                case "25777":
                    return "Supatá";

                case "25779":
                    return "Susa";

                case "25781":
                    return "Sutatausa";

                case "25785":
                    return "Tabio";

                case "25793":
                    return "Tausa";

                case "25797":
                    return "Tena";

                case "25799":
                    return "Tenjo";

                case "25805":
                    return "Tibacuy";

                case "25807":
                    return "Tibirita";

                case "25815":
                    return "Tocaima";

                case "25817":
                    return "Tocancipá";

                case "25823":
                    return "Topaipí";

                case "25839":
                    return "Ubalá";

                case "25841":
                    return "Ubaque";

                case "25843":
                    return "Villa De San Diego De Ubaté";

                case "25845":
                    return "Une";

                case "25851":
                    return "Útica";

                case "25862":
                    return "Vergara";

                case "25867":
                    return "Vianí";

                case "25871":
                    return "Villagómez";

                case "25873":
                    return "Villapinzón";

                case "25875":
                    return "Villeta";

                case "25878":
                    return "Viotá";

                case "25885":
                    return "Yacopí";

                case "25898":
                    return "Zipacón";

                case "25899":
                    return "Zipaquirá";

                case "27001":
                    return "Quibdó";

                case "27006":
                    return "Acandí";

                // Drops the parenthetical that GetMunicipio appends for this code and keeps a
                // trailing space. The Chocó block from 27025 to 27810 follows this pattern for
                // each parenthesised entry, but whether a space remains varies: "Atrato" and
                // "Bojayá" have none.
                case "27025":
                    return "Alto Baudó ";

                case "27050":
                    return "Atrato";

                case "27073":
                    return "Bagadó";

                case "27075":
                    return "Bahía Solano ";

                case "27077":
                    return "Bajo Baudó ";

                case "27099":
                    return "Bojayá";

                case "27135":
                    return "El Cantón Del San Pablo ";

                case "27150":
                    return "Carmen Del Darién";

                case "27160":
                    return "Cértegui";

                case "27205":
                    return "Condoto";

                case "27245":
                    return "El Carmen De Atrato";

                case "27250":
                    return "El Litoral Del San Juan ";

                case "27361":
                    return "Istmina";

                case "27372":
                    return "Juradó";

                case "27413":
                    return "Lloró";

                case "27425":
                    return "Medio Atrato ";

                case "27430":
                    return "Medio Baudó ";

                case "27450":
                    return "Medio San Juan";

                case "27491":
                    return "Nóvita";

                case "27495":
                    return "Nuquí";

                case "27580":
                    return "Río Iró ";

                case "27600":
                    return "Río Quito ";

                case "27615":
                    return "Riosucio";

                case "27660":
                    return "San José Del Palmar";

                case "27745":
                    return "Sipí";

                case "27787":
                    return "Tadó";

                case "27800":
                    return "Unguía";

                case "27810":
                    return "Unión Panamericana ";

                case "41001":
                    return "Neiva";

                case "41006":
                    return "Acevedo";

                case "41013":
                    return "Agrado";

                case "41016":
                    return "Aipe";

                case "41020":
                    return "Algeciras";

                case "41026":
                    return "Altamira";

                case "41078":
                    return "Baraya";

                case "41132":
                    return "Campoalegre";

                case "41206":
                    return "Colombia";

                case "41244":
                    return "Elías";

                case "41298":
                    return "Garzón";

                case "41306":
                    return "Gigante";

                case "41319":
                    return "Guadalupe";

                case "41349":
                    return "Hobo";

                case "41357":
                    return "Íquira";

                case "41359":
                    return "Isnos";

                case "41378":
                    return "La Argentina ";

                case "41396":
                    return "La Plata ";

                case "41483":
                    return "Nátaga";

                case "41503":
                    return "Oporapa";

                case "41518":
                    return "Paicol";

                case "41524":
                    return "Palermo";

                case "41530":
                    return "Palestina";

                case "41548":
                    return "Pital";

                case "41551":
                    return "Pitalito";

                case "41615":
                    return "Rivera";

                case "41660":
                    return "Saladoblanco";

                case "41668":
                    return "San Agustín ";

                case "41676":
                    return "Santa María ";

                case "41770":
                    return "Suaza";

                case "41791":
                    return "Tarqui";

                case "41797":
                    return "Tesalia";

                case "41799":
                    return "Tello";

                case "41801":
                    return "Teruel";

                case "41807":
                    return "Timaná";

                case "41872":
                    return "Villavieja";

                case "41885":
                    return "Yaguará";

                case "44001":
                    return "Riohacha";

                case "44035":
                    return "Albania";

                case "44078":
                    return "Barrancas";

                case "44090":
                    return "Dibulla";

                case "44098":
                    return "Distracción";

                case "44110":
                    return "El Molino ";

                case "44279":
                    return "Fonseca";

                case "44378":
                    return "Hatonuevo";

                case "44420":
                    return "La Jagua Del Pilar";

                case "44430":
                    return "Maicao";

                case "44560":
                    return "Manaure";

                case "44650":
                    return "San Juan Del Cesar";

                case "44847":
                    return "Uribia";

                case "44855":
                    return "Urumita";

                case "44874":
                    return "Villanueva";

                case "47001":
                    return "Santa Marta ";

                case "47030":
                    return "Algarrobo";

                case "47053":
                    return "Aracataca";

                case "47058":
                    return "Ariguaní";

                case "47161":
                    return "Cerro De San Antonio";

                // Spelled with a "v" here and with a "b" as "CHIBOLO" in GetMunicipio for the same
                // code. Matching a name across the two tables, even after case folding, fails for
                // this entry; only the code joins them.
                case "47170":
                    return "Chivolo";

                case "47189":
                    return "Ciénaga";

                case "47205":
                    return "Concordia";

                case "47245":
                    return "El Banco ";

                case "47258":
                    return "El Piñón ";

                case "47268":
                    return "El Retén ";

                case "47288":
                    return "Fundación";

                case "47318":
                    return "Guamal";

                case "47460":
                    return "Nueva Granada ";

                case "47541":
                    return "Pedraza";

                case "47545":
                    return "Pijiño Del Carmen";

                case "47551":
                    return "Pivijay";

                case "47555":
                    return "Plato";

                case "47570":
                    return "Puebloviejo";

                case "47605":
                    return "Remolino";

                case "47660":
                    return "Sabanas De San Ángel";

                case "47675":
                    return "Salamina";

                case "47692":
                    return "San Sebastián De Buenavista";

                case "47703":
                    return "San Zenón ";

                case "47707":
                    return "Santa Ana ";

                case "47720":
                    return "Santa Bárbara De Pinto";

                case "47745":
                    return "Sitionuevo";

                case "47798":
                    return "Tenerife";

                case "47960":
                    return "Zapayán";

                case "47980":
                    return "Zona Bananera ";

                case "50001":
                    return "Villavicencio";

                case "50006":
                    return "Acacías";

                case "50110":
                    return "Barranca De Upía";

                case "50124":
                    return "Cabuyaro";

                case "50150":
                    return "Castilla La Nueva";

                case "50223":
                    return "Cubarral";

                case "50226":
                    return "Cumaral";

                case "50245":
                    return "El Calvario ";

                case "50251":
                    return "El Castillo ";

                case "50270":
                    return "El Dorado ";

                // Three words here against one in GetMunicipio's "FUENTEDEORO". Tokenising names
                // by spaces yields different token counts for the same place in the two tables.
                case "50287":
                    return "Fuente De Oro";

                case "50313":
                    return "Granada";

                case "50318":
                    return "Guamal";

                case "50325":
                    return "Mapiripán";

                case "50330":
                    return "Mesetas";

                case "50350":
                    return "La Macarena ";

                case "50370":
                    return "Uribe";

                case "50400":
                    return "Lejanías";

                case "50450":
                    return "Puerto Concordia ";

                case "50568":
                    return "Puerto Gaitán ";

                case "50573":
                    return "Puerto López ";

                case "50577":
                    return "Puerto Lleras ";

                case "50590":
                    return "Puerto Rico ";

                case "50606":
                    return "Restrepo";

                case "50680":
                    return "San Carlos De Guaroa";

                case "50683":
                    return "San Juan De Arama";

                case "50686":
                    return "San Juanito ";

                // Returns "San Martín " with a trailing space, identical to the value for 20770.
                // GetMunicipio gives "SAN MARTÍN DE LOS LLANOS" here, so this table shortens the
                // name and the shortened form collides with another code.
                case "50689":
                    return "San Martín ";

                case "50711":
                    return "Vistahermosa";

                case "52001":
                    return "Pasto";

                // Identical to the value for 25019, "Albán", though GetMunicipio marks this one
                // with "(SAN JOSÉ)". The two codes also share the last three digits "019"; only
                // the prefixes 25 and 52 differ.
                case "52019":
                    return "Albán";

                case "52022":
                    return "Aldana";

                case "52036":
                    return "Ancuyá";

                case "52051":
                    return "Arboleda";

                case "52079":
                    return "Barbacoas";

                case "52083":
                    return "Belén";

                case "52110":
                    return "Buesaco";

                // Identical to the value for 86219, "Colón". In GetMunicipio the two differ
                // because this code carries "(GÉNOVA)". A reverse lookup from this mixed-case name
                // finds two codes under prefixes 52 and 86.
                case "52203":
                    return "Colón";

                case "52207":
                    return "Consacá";

                case "52210":
                    return "Contadero";

                case "52215":
                    return "Córdoba";

                case "52224":
                    return "Cuaspúd";

                case "52227":
                    return "Cumbal";

                case "52233":
                    return "Cumbitara";

                case "52240":
                    return "Chachagüí";

                case "52250":
                    return "El Charco ";

                case "52254":
                    return "El Peñol ";

                case "52256":
                    return "El Rosario ";

                case "52258":
                    return "El Tablón De Gómez";

                case "52260":
                    return "El Tambo ";

                case "52287":
                    return "Funes";

                case "52317":
                    return "Guachucal";

                case "52320":
                    return "Guaitarilla";

                case "52323":
                    return "Gualmatán";

                case "52352":
                    return "Iles";

                case "52354":
                    return "Imués";

                case "52356":
                    return "Ipiales";

                case "52378":
                    return "La Cruz ";

                case "52381":
                    return "La Florida ";

                case "52385":
                    return "La Llanada ";

                case "52390":
                    return "La Tola ";

                case "52399":
                    return "La Unión ";

                case "52405":
                    return "Leiva";

                case "52411":
                    return "Linares";

                case "52418":
                    return "Los Andes ";

                case "52427":
                    return "Magüí";

                case "52435":
                    return "Mallama";

                case "52473":
                    return "Mosquera";

                case "52480":
                    return "Nariño";

                case "52490":
                    return "Olaya Herrera ";

                case "52506":
                    return "Ospina";

                case "52520":
                    return "Francisco Pizarro ";

                case "52540":
                    return "Policarpa";

                case "52560":
                    return "Potosí";

                case "52565":
                    return "Providencia";

                case "52573":
                    return "Puerres";

                case "52585":
                    return "Pupiales";

                case "52612":
                    return "Ricaurte";

                case "52621":
                    return "Roberto Payán ";

                case "52678":
                    return "Samaniego";

                case "52683":
                    return "Sandoná";

                case "52685":
                    return "San Bernardo ";

                case "52687":
                    return "San Lorenzo ";

                case "52693":
                    return "San Pablo ";

                case "52694":
                    return "San Pedro De Cartago";

                case "52696":
                    return "Santa Bárbara ";

                case "52699":
                    return "Santacruz";

                case "52720":
                    return "Sapuyes";

                case "52786":
                    return "Taminango";

                case "52788":
                    return "Tangua";

                case "52835":
                    return "San Andrés De Tumaco";

                case "52838":
                    return "Túquerres";

                case "52885":
                    return "Yacuanquer";

                // Longer than GetMunicipio's "CÚCUTA" for this code: here the name starts with
                // "San José De". A search for names that start with "San José" in this table finds
                // this entry, while the same search in the upper-case table does not.
                case "54001":
                    return "San José De Cúcuta";

                case "54003":
                    return "Ábrego";

                case "54051":
                    return "Arboledas";

                case "54099":
                    return "Bochalema";

                case "54109":
                    return "Bucarasica";

                // Shorter than GetMunicipio's "CÁCOTA DE VELASCO"; the mixed-case table keeps only
                // the first word. Mapping this value back by upper-casing finds nothing in the
                // other table.
                case "54125":
                    return "Cácota";

                case "54128":
                    return "Cáchira";

                case "54172":
                    return "Chinácota";

                case "54174":
                    return "Chitagá";

                case "54206":
                    return "Convención";

                case "54223":
                    return "Cucutilla";

                case "54239":
                    return "Durania";

                case "54245":
                    return "El Carmen ";

                case "54250":
                    return "El Tarra ";

                case "54261":
                    return "El Zulia ";

                case "54313":
                    return "Gramalote";

                case "54344":
                    return "Hacarí";

                case "54347":
                    return "Herrán";

                case "54377":
                    return "Labateca";

                case "54385":
                    return "La Esperanza ";

                // Keeps "La Playa" with a trailing space and drops "DE BELÉN", which GetMunicipio
                // includes. Trimming and upper-casing gives "LA PLAYA", a prefix of the upper-case
                // value but not equal to it.
                case "54398":
                    return "La Playa ";

                case "54405":
                    return "Los Patios ";

                case "54418":
                    return "Lourdes";

                case "54480":
                    return "Mutiscua";

                case "54498":
                    return "Ocaña";

                case "54518":
                    return "Pamplona";

                case "54520":
                    return "Pamplonita";

                case "54553":
                    return "Puerto Santander ";

                case "54599":
                    return "Ragonvalia";

                // "Salazar" alone, without the rest of GetMunicipio's "SALAZAR DE LAS PALMAS" and
                // without a trailing space, so a trim does not change it.
                case "54660":
                    return "Salazar";

                case "54670":
                    return "San Calixto ";

                case "54673":
                    return "San Cayetano ";

                case "54680":
                    return "Santiago";

                case "54720":
                    return "Sardinata";

                // "Silos" is the last word of GetMunicipio's "SANTO DOMINGO DE SILOS", not its
                // first. A rule that shortens upper-case names by keeping the first words would
                // produce "Santo Domingo", which this table returns for 05690 as "Santo Domingo "
                // instead.
                case "54743":
                    return "Silos";

                case "54800":
                    return "Teorama";

                case "54810":
                    return "Tibú";

                case "54820":
                    return "Toledo";

                case "54871":
                    return "Villa Caro ";

                case "54874":
                    return "Villa Del Rosario";

                case "63001":
                    return "Armenia";

                case "63111":
                    return "Buenavista";

                case "63130":
                    return "Calarcá";

                case "63190":
                    return "Circasia";

                case "63212":
                    return "Córdoba";

                case "63272":
                    return "Filandia";

                case "63302":
                    return "Génova";

                case "63401":
                    return "La Tebaida ";

                case "63470":
                    return "Montenegro";

                case "63548":
                    return "Pijao";

                case "63594":
                    return "Quimbaya";

                case "63690":
                    return "Salento";

                case "66001":
                    return "Pereira";

                case "66045":
                    return "Apía";

                case "66075":
                    return "Balboa";

                case "66088":
                    return "Belén De Umbría";

                case "66170":
                    return "Dosquebradas";

                case "66318":
                    return "Guática";

                case "66383":
                    return "La Celia ";

                case "66400":
                    return "La Virginia ";

                case "66440":
                    return "Marsella";

                case "66456":
                    return "Mistrató";

                case "66572":
                    return "Pueblo Rico ";

                case "66594":
                    return "Quinchía";

                case "66682":
                    return "Santa Rosa De Cabal";

                case "66687":
                    return "Santuario";

                case "68001":
                    return "Bucaramanga";

                case "68013":
                    return "Aguada";

                case "68020":
                    return "Albania";

                case "68051":
                    return "Aratoca";

                case "68077":
                    return "Barbosa";

                case "68079":
                    return "Barichara";

                case "68081":
                    return "Barrancabermeja";

                case "68092":
                    return "Betulia";

                case "68101":
                    return "Bolívar";

                case "68121":
                    return "Cabrera";

                case "68132":
                    return "California";

                case "68147":
                    return "Capitanejo";

                case "68152":
                    return "Carcasí";

                case "68160":
                    return "Cepitá";

                case "68162":
                    return "Cerrito";

                case "68167":
                    return "Charalá";

                case "68169":
                    return "Charta";

                case "68176":
                    return "Chima";

                case "68179":
                    return "Chipatá";

                case "68190":
                    return "Cimitarra";

                case "68207":
                    return "Concepción";

                case "68209":
                    return "Confines";

                case "68211":
                    return "Contratación";

                case "68217":
                    return "Coromoro";

                case "68229":
                    return "Curití";

                case "68235":
                    return "El Carmen De Chucurí";

                case "68245":
                    return "El Guacamayo ";

                case "68250":
                    return "El Peñón ";

                case "68255":
                    return "El Playón ";

                case "68264":
                    return "Encino";

                case "68266":
                    return "Enciso";

                case "68271":
                    return "Florián";

                case "68276":
                    return "Floridablanca";

                case "68296":
                    return "Galán";

                case "68298":
                    return "Gámbita";

                case "68307":
                    return "Girón";

                case "68318":
                    return "Guaca";

                case "68320":
                    return "Guadalupe";

                case "68322":
                    return "Guapotá";

                case "68324":
                    return "Guavatá";

                case "68327":
                    return "Güepsa";

                case "68344":
                    return "Hato";

                case "68368":
                    return "Jesús María ";

                case "68370":
                    return "Jordán";

                case "68377":
                    return "La Belleza ";

                case "68385":
                    return "Landázuri";

                case "68397":
                    return "La Paz ";

                case "68406":
                    return "Lebrija";

                case "68418":
                    return "Los Santos ";

                case "68425":
                    return "Macaravita";

                case "68432":
                    return "Málaga";

                case "68444":
                    return "Matanza";

                case "68464":
                    return "Mogotes";

                case "68468":
                    return "Molagavita";

                case "68498":
                    return "Ocamonte";

                case "68500":
                    return "Oiba";

                case "68502":
                    return "Onzaga";

                case "68522":
                    return "Palmar";

                case "68524":
                    return "Palmas Del Socorro";

                case "68533":
                    return "Páramo";

                case "68547":
                    return "Piedecuesta";

                case "68549":
                    return "Pinchote";

                case "68572":
                    return "Puente Nacional ";

                case "68573":
                    return "Puerto Parra ";

                case "68575":
                    return "Puerto Wilches ";

                case "68615":
                    return "Rionegro";

                case "68655":
                    return "Sabana De Torres";

                // "San Andrés " with a trailing space, also returned for 88001. Both tables give
                // the same name for those two codes apart from case and the space, so a caller
                // needs the department, from GetDepartamento with the first two characters, to
                // tell them apart.
                case "68669":
                    return "San Andrés ";

                case "68673":
                    return "San Benito ";

                case "68679":
                    return "San Gil ";

                case "68682":
                    return "San Joaquín ";

                case "68684":
                    return "San José De Miranda";

                case "68686":
                    return "San Miguel ";

                case "68689":
                    return "San Vicente De Chucurí";

                case "68705":
                    return "Santa Bárbara ";

                case "68720":
                    return "Santa Helena Del Opón";

                case "68745":
                    return "Simacota";

                case "68755":
                    return "Socorro";

                case "68770":
                    return "Suaita";

                case "68773":
                    return "Sucre";

                case "68780":
                    return "Suratá";

                case "68820":
                    return "Tona";

                case "68855":
                    return "Valle De San José";

                case "68861":
                    return "Vélez";

                case "68867":
                    return "Vetas";

                case "68872":
                    return "Villanueva";

                case "68895":
                    return "Zapatoca";

                case "70001":
                    return "Sincelejo";

                case "70110":
                    return "Buenavista";

                case "70124":
                    return "Caimito";

                case "70204":
                    return "Colosó";

                case "70215":
                    return "Corozal";

                case "70221":
                    return "Coveñas";

                case "70230":
                    return "Chalán";

                case "70233":
                    return "El Roble ";

                case "70235":
                    return "Galeras";

                case "70265":
                    return "Guaranda";

                case "70400":
                    return "La Unión ";

                case "70418":
                    return "Los Palmitos ";

                case "70429":
                    return "Majagual";

                case "70473":
                    return "Morroa";

                case "70508":
                    return "Ovejas";

                case "70523":
                    return "Palmito";

                case "70670":
                    return "Sampués";

                case "70678":
                    return "San Benito Abad";

                case "70702":
                    return "San Juan De Betulia";

                case "70708":
                    return "San Marcos ";

                case "70713":
                    return "San Onofre ";

                case "70717":
                    return "San Pedro ";

                case "70742":
                    return "San Luis De Sincé";

                case "70771":
                    return "Sucre";

                case "70820":
                    return "Santiago De Tolú";

                case "70823":
                    return "Tolú Viejo ";

                case "73001":
                    return "Ibagué";

                case "73024":
                    return "Alpujarra";

                case "73026":
                    return "Alvarado";

                case "73030":
                    return "Ambalema";

                case "73043":
                    return "Anzoátegui";

                // Drops GetMunicipio's "(GUAYABAL)" and has no trailing space; trimming is not
                // needed but the text is still shorter than the upper-case value.
                case "73055":
                    return "Armero";

                case "73067":
                    return "Ataco";

                case "73124":
                    return "Cajamarca";

                case "73148":
                    return "Carmen De Apicalá";

                case "73152":
                    return "Casabianca";

                case "73168":
                    return "Chaparral";

                case "73200":
                    return "Coello";

                case "73217":
                    return "Coyaima";

                case "73226":
                    return "Cunday";

                case "73236":
                    return "Dolores";

                case "73268":
                    return "Espinal";

                case "73270":
                    return "Falan";

                case "73275":
                    return "Flandes";

                case "73283":
                    return "Fresno";

                case "73319":
                    return "Guamo";

                case "73347":
                    return "Herveo";

                case "73349":
                    return "Honda";

                case "73352":
                    return "Icononzo";

                case "73408":
                    return "Lérida";

                case "73411":
                    return "Líbano";

                case "73443":
                    return "San Sebastián De Mariquita";

                case "73449":
                    return "Melgar";

                case "73461":
                    return "Murillo";

                case "73483":
                    return "Natagaima";

                case "73504":
                    return "Ortega";

                case "73520":
                    return "Palocabildo";

                case "73547":
                    return "Piedras";

                case "73555":
                    return "Planadas";

                case "73563":
                    return "Prado";

                case "73585":
                    return "Purificación";

                case "73616":
                    return "Rioblanco";

                case "73622":
                    return "Roncesvalles";

                case "73624":
                    return "Rovira";

                case "73671":
                    return "Saldaña";

                case "73675":
                    return "San Antonio ";

                case "73678":
                    return "San Luis ";

                case "73686":
                    return "Santa Isabel ";

                case "73770":
                    return "Suárez";

                case "73854":
                    return "Valle De San Juan";

                case "73861":
                    return "Venadillo";

                case "73870":
                    return "Villahermosa";

                case "73873":
                    return "Villarrica";

                case "76001":
                    return "Cali";

                case "76020":
                    return "Alcalá";

                case "76036":
                    return "Andalucía";

                case "76041":
                    return "Ansermanuevo";

                case "76054":
                    return "Argelia";

                case "76100":
                    return "Bolívar";

                case "76109":
                    return "Buenaventura";

                case "76111":
                    return "Guadalajara De Buga";

                case "76113":
                    return "Bugalagrande";

                case "76122":
                    return "Caicedonia";

                // "Calima" alone; GetMunicipio adds "(DARIEN)". As with the other parenthesised
                // entries, equality between the two tables holds only after removing that part.
                case "76126":
                    return "Calima";

                case "76130":
                    return "Candelaria";

                case "76147":
                    return "Cartago";

                case "76233":
                    return "Dagua";

                case "76243":
                    return "El Águila ";

                case "76246":
                    return "El Cairo ";

                case "76248":
                    return "El Cerrito ";

                case "76250":
                    return "El Dovio ";

                case "76275":
                    return "Florida";

                case "76306":
                    return "Ginebra";

                case "76318":
                    return "Guacarí";

                case "76364":
                    return "Jamundí";

                case "76377":
                    return "La Cumbre ";

                case "76400":
                    return "La Unión ";

                case "76403":
                    return "La Victoria ";

                case "76497":
                    return "Obando";

                case "76520":
                    return "Palmira";

                case "76563":
                    return "Pradera";

                case "76606":
                    return "Restrepo";

                case "76616":
                    return "Riofrío";

                case "76622":
                    return "Roldanillo";

                case "76670":
                    return "San Pedro ";

                case "76736":
                    return "Sevilla";

                case "76823":
                    return "Toro";

                case "76828":
                    return "Trujillo";

                case "76834":
                    return "Tuluá";

                case "76845":
                    return "Ulloa";

                case "76863":
                    return "Versalles";

                case "76869":
                    return "Vijes";

                case "76890":
                    return "Yotoco";

                case "76892":
                    return "Yumbo";

                case "76895":
                    return "Zarzal";

                case "81001":
                    return "Arauca";

                case "81065":
                    return "Arauquita";

                case "81220":
                    return "Cravo Norte ";

                case "81300":
                    return "Fortul";

                case "81591":
                    return "Puerto Rondón ";

                case "81736":
                    return "Saravena";

                case "81794":
                    return "Tame";

                case "85001":
                    return "Yopal";

                case "85010":
                    return "Aguazul";

                case "85015":
                    return "Chámeza";

                case "85125":
                    return "Hato Corozal ";

                case "85136":
                    return "La Salina ";

                case "85139":
                    return "Maní";

                case "85162":
                    return "Monterrey";

                case "85225":
                    return "Nunchía";

                case "85230":
                    return "Orocué";

                case "85250":
                    return "Paz De Ariporo";

                case "85263":
                    return "Pore";

                case "85279":
                    return "Recetor";

                case "85300":
                    return "Sabanalarga";

                case "85315":
                    return "Sácama";

                case "85325":
                    return "San Luis De Palenque";

                case "85400":
                    return "Támara";

                case "85410":
                    return "Tauramena";

                case "85430":
                    return "Trinidad";

                case "85440":
                    return "Villanueva";

                case "86001":
                    return "Mocoa";

                case "86219":
                    return "Colón";

                case "86320":
                    return "Orito";

                case "86568":
                    return "Puerto Asís ";

                case "86569":
                    return "Puerto Caicedo ";

                case "86571":
                    return "Puerto Guzmán ";

                case "86573":
                    return "Puerto Leguízamo ";

                case "86749":
                    return "Sibundoy";

                case "86755":
                    return "San Francisco ";

                case "86757":
                    return "San Miguel ";

                case "86760":
                    return "Santiago";

                case "86865":
                    return "Valle Del Guamuez";

                case "86885":
                    return "Villagarzón";

                // Same value as 68669, with the trailing space. Department 88, "San Andrés y
                // Providencia", is the one GetDepartamento returns for this code's prefix; for
                // 68669 it returns "Santander".
                case "88001":
                    return "San Andrés ";

                case "88564":
                    return "Providencia";

                case "91001":
                    return "Leticia";

                case "91263":
                    return "El Encanto ";

                case "91405":
                    return "La Chorrera ";

                case "91407":
                    return "La Pedrera ";

                case "91430":
                    return "La Victoria ";

                // Uses an ASCII hyphen, where GetMunicipio uses an en dash for this code. The same
                // split between the tables occurs for 19548.
                case "91460":
                    return "Mirití - Paraná";

                case "91530":
                    return "Puerto Alegría ";

                case "91536":
                    return "Puerto Arica ";

                case "91540":
                    return "Puerto Nariño ";

                case "91669":
                    return "Puerto Santander ";

                case "91798":
                    return "Tarapacá";

                case "94001":
                    return "Inírida";

                // Two words and a trailing space, against one word, "BARRANCOMINAS", in
                // GetMunicipio. After upper-casing and trimming, the values still differ by the
                // space between the words.
                case "94343":
                    return "Barranco Minas ";

                case "94663":
                    return "Mapiripana";

                case "94883":
                    return "San Felipe ";

                case "94884":
                    return "Puerto Colombia ";

                case "94885":
                    return "La Guadalupe ";

                case "94886":
                    return "Cacahual";

                case "94887":
                    return "Pana Pana ";

                // Only "Morichal"; GetMunicipio returns "MORICHAL NUEVO". No trailing space here,
                // so this value is a clean prefix of the upper-case one after case folding.
                case "94888":
                    return "Morichal";

                case "95001":
                    return "San José Del Guaviare";

                case "95015":
                    return "Calamar";

                case "95025":
                    return "El Retorno ";

                case "95200":
                    return "Miraflores";

                case "97001":
                    return "Mitú";

                case "97161":
                    return "Carurú";

                case "97511":
                    return "Pacoa";

                case "97666":
                    return "Taraira";

                case "97777":
                    return "Papunahua";

                case "97889":
                    return "Yavaraté";

                // Ends with a space: "Puerto Carreño ".Length is 15. Like the other trailing-space
                // values, trim it before comparing or before using it as a dictionary key, or
                // "Puerto Carreño" and "Puerto Carreño " become two different keys.
                case "99001":
                    return "Puerto Carreño ";

                case "99524":
                    return "La Primavera ";

                case "99624":
                    return "Santa Rosalía ";

                case "99773":
                    return "Cumaribo";

                // Misses here return String.Empty exactly as in GetMunicipio, so both methods give
                // empty for the same malformed input, such as "5001" or null. An empty result from
                // one and a name from the other means the two switches hold different codes.
                default:
                    return String.Empty;
            }
        }

    }
}
