''' <summary>
''' The element tables, one String array per property, indexed by atomic number (slot 0 stays
''' empty). Numbers use "." as the decimal mark and "?" marks an unknown value. Units: mass g/mol,
''' density g/cm3, radius pm, first ionisation energy kJ/mol, melting and boiling points K.
''' </summary>
Module ElementData

    ''' <summary>
    ''' Every array is declared with upper bound 109, so it holds indices 0 to 109, and the index is
    ''' the atomic number. After PopulateArrays runs, AtomicSymbol(26) is "Fe". These are Public
    ''' module fields, so every form reads the same instances. An in-place sort of any of them
    ''' breaks the link between index and atomic number until PopulateArrays writes the rows again.
    ''' </summary>
    Public AtomicSymbol(109) As String
    Public AtomicName(109) As String
    ''' <summary>
    ''' Holds the same number as its index but as text, so AtomicNumber(26) is "26". Compared as
    ''' strings, "10" sorts before "9".
    ''' </summary>
    Public AtomicNumber(109) As String
    ''' <summary>
    ''' Val always reads "." as the decimal mark, while CDbl follows the current culture.
    ''' IsNumeric("?") is False, and Val("?") returns 0, so an unknown value can be mistaken for
    ''' zero.
    ''' </summary>
    Public AtomicMass(109) As String
    ''' <summary>
    ''' Values are "Gas", "Solid" or "Liquid", with "Liquid" used only for Br (35) and Hg (80).
    ''' Elements 104 to 109 hold "?".
    ''' </summary>
    Public AtomicState(109) As String
    ''' <summary>
    ''' Uses ten labels: Nonmetal, Noble Gas, Alkali Metal, Alkaline Earth, Metalloid, Halogen,
    ''' Other Metal, Transition Metal, Lanthanide and Actinide.
    ''' </summary>
    Public AtomicFamily(109) As String
    ''' <summary>
    ''' "?" appears for He, Ne, Ar and Rn, but Kr has "3.00" and Xe has "2.6". It also appears for
    ''' Pm, Eu, Tb, Yb, Lr and 104 to 109. The number of decimal places varies, as in "1.6" against
    ''' "2.20".
    ''' </summary>
    Public AtomicElectroNegativities(109) As String
    ''' <summary>
    ''' Signed states separated by commas with no spaces. Splitting Cl's "+7,+5,+3,+1,-1" on ","
    ''' gives five entries. He, Ne, Ar and Rn hold "0", Kr holds "+2,0" and Mt holds "?".
    ''' </summary>
    Public AtomicOxidationStates(109) As String
    ''' <summary>
    ''' Space-separated subshells after a bracketed noble-gas core, as in Fe "[Ar] 3d6 4s2". H and
    ''' He have no core part.
    ''' </summary>
    Public AtomicElectronConfigurations(109) As String
    ''' <summary>
    ''' Uses the abbreviations "BCC" and "FCC" next to full names such as "Hexagonal". At, Fr and
    ''' 100 to 109 hold "?".
    ''' </summary>
    Public AtomicCrystalStructure(109) As String
    ''' <summary>
    ''' Gas densities are very small in g/cm3, as in H "0.00008988". At, Fr and 100 to 109 hold "?".
    ''' </summary>
    Public AtomicDensity(109) As String
    ''' <summary>
    ''' "?" appears for the noble gases, At, Fr, and from Cm (96) through 109.
    ''' </summary>
    Public AtomicRadius(109) As String
    ''' <summary>
    ''' Known up to Rf (104) at "580.0". Elements 105 to 109 hold "?".
    ''' </summary>
    Public AtomicFirstIE(109) As String
    ''' <summary>
    ''' Elements 104 to 109 hold "?".
    ''' </summary>
    Public AtomicMeltingPoint(109) As String
    ''' <summary>
    ''' "?" starts earlier than for melting points, from Fm (100) on, so a row can have a melting
    ''' point but no boiling point.
    ''' </summary>
    Public AtomicBoilingPoint(109) As String

    ' Symbol|name|number|mass|state|family|electronegativity|oxidation states|electron configuration|
    ' crystal structure|density|radius|first IE|melting point|boiling point
    Private ReadOnly ElementLines() As String = { _
        "H|Hydrogen|1|1.008|Gas|Nonmetal|2.20|+1,-1|1s1|Hexagonal|0.00008988|25|1312.0|14.01|20.28", _
        "He|Helium|2|4.003|Gas|Noble Gas|?|0|1s2|Hexagonal|0.0001785|?|2372.3|0.95|4.22", _
        "Li|Lithium|3|6.941|Solid|Alkali Metal|0.98|+1|[He] 2s1|BCC|0.534|145|520.2|453.69|1615", _
        "Be|Beryllium|4|9.012|Solid|Alkaline Earth|1.57|+2|[He] 2s2|Hexagonal|1.85|105|899.5|1560|2742", _
        "B|Boron|5|10.811|Solid|Metalloid|2.04|+3|[He] 2s2 2p1|Rhombohedral|2.34|85|800.6|2349|4200", _
        "C|Carbon|6|12.011|Solid|Nonmetal|2.55|+4,+2,-4|[He] 2s2 2p2|Hexagonal|2.267|70|1086.5|3800|4300", _
        "N|Nitrogen|7|14.007|Gas|Nonmetal|3.04|+5,+4,+3,+2,-3|[He] 2s2 2p3|Hexagonal|0.0012506|65|1402.3|63.15|77.36", _
        "O|Oxygen|8|15.999|Gas|Nonmetal|3.44|-2|[He] 2s2 2p4|Cubic|0.001429|60|1313.9|54.36|90.20", _
        "F|Fluorine|9|18.998|Gas|Halogen|3.98|-1|[He] 2s2 2p5|Monoclinic|0.001696|50|1681.0|53.53|85.03", _
        "Ne|Neon|10|20.180|Gas|Noble Gas|?|0|[He] 2s2 2p6|FCC|0.0008999|?|2080.7|24.56|27.07", _
        "Na|Sodium|11|22.990|Solid|Alkali Metal|0.93|+1|[Ne] 3s1|BCC|0.971|180|495.8|370.87|1156", _
        "Mg|Magnesium|12|24.305|Solid|Alkaline Earth|1.31|+2|[Ne] 3s2|Hexagonal|1.738|150|737.7|923|1363", _
        "Al|Aluminum|13|26.982|Solid|Other Metal|1.61|+3|[Ne] 3s2 3p1|FCC|2.698|125|577.5|933.47|2792", _
        "Si|Silicon|14|28.086|Solid|Metalloid|1.90|+4,-4|[Ne] 3s2 3p2|Cubic|2.3296|110|786.5|1687|3538", _
        "P|Phosphorus|15|30.974|Solid|Nonmetal|2.19|+5,+3,-3|[Ne] 3s2 3p3|Monoclinic|1.82|100|1011.8|317.3|550", _
        "S|Sulfur|16|32.065|Solid|Nonmetal|2.58|+6,+4,-2|[Ne] 3s2 3p4|Orthorhombic|2.067|100|999.6|388.36|717.87", _
        "Cl|Chlorine|17|35.453|Gas|Halogen|3.16|+7,+5,+3,+1,-1|[Ne] 3s2 3p5|Orthorhombic|0.003214|100|1251.2|171.6|239.11", _
        "Ar|Argon|18|39.948|Gas|Noble Gas|?|0|[Ne] 3s2 3p6|FCC|0.0017837|?|1520.6|83.80|87.30", _
        "K|Potassium|19|39.098|Solid|Alkali Metal|0.82|+1|[Ar] 4s1|BCC|0.862|220|418.8|336.53|1032", _
        "Ca|Calcium|20|40.078|Solid|Alkaline Earth|1.00|+2|[Ar] 4s2|FCC|1.54|180|589.8|1115|1757", _
        "Sc|Scandium|21|44.956|Solid|Transition Metal|1.36|+3|[Ar] 3d1 4s2|Hexagonal|2.989|160|633.1|1814|3109", _
        "Ti|Titanium|22|47.867|Solid|Transition Metal|1.54|+4,+3|[Ar] 3d2 4s2|Hexagonal|4.54|140|658.8|1941|3560", _
        "V|Vanadium|23|50.942|Solid|Transition Metal|1.63|+5,+4,+3,+2|[Ar] 3d3 4s2|BCC|6.11|135|650.9|2183|3680", _
        "Cr|Chromium|24|51.996|Solid|Transition Metal|1.66|+6,+3,+2|[Ar] 3d5 4s1|BCC|7.15|140|652.9|2180|2944", _
        "Mn|Manganese|25|54.938|Solid|Transition Metal|1.55|+7,+4,+2|[Ar] 3d5 4s2|Cubic|7.44|140|717.3|1519|2334", _
        "Fe|Iron|26|55.845|Solid|Transition Metal|1.83|+3,+2|[Ar] 3d6 4s2|BCC|7.874|140|762.5|1811|3134", _
        "Co|Cobalt|27|58.933|Solid|Transition Metal|1.88|+3,+2|[Ar] 3d7 4s2|Hexagonal|8.86|135|760.4|1768|3200", _
        "Ni|Nickel|28|58.693|Solid|Transition Metal|1.91|+2|[Ar] 3d8 4s2|FCC|8.912|135|737.1|1728|3186", _
        "Cu|Copper|29|63.546|Solid|Transition Metal|1.90|+2,+1|[Ar] 3d10 4s1|FCC|8.96|135|745.5|1357.77|2835", _
        "Zn|Zinc|30|65.38|Solid|Transition Metal|1.65|+2|[Ar] 3d10 4s2|Hexagonal|7.134|135|906.4|692.68|1180", _
        "Ga|Gallium|31|69.723|Solid|Other Metal|1.81|+3|[Ar] 3d10 4s2 4p1|Orthorhombic|5.907|130|578.8|302.91|2477", _
        "Ge|Germanium|32|72.64|Solid|Metalloid|2.01|+4|[Ar] 3d10 4s2 4p2|Cubic|5.323|125|762.0|1211.4|3106", _
        "As|Arsenic|33|74.922|Solid|Metalloid|2.18|+5,+3,-3|[Ar] 3d10 4s2 4p3|Rhombohedral|5.776|115|947.0|1090|887", _
        "Se|Selenium|34|78.96|Solid|Nonmetal|2.55|+6,+4,-2|[Ar] 3d10 4s2 4p4|Hexagonal|4.809|115|941.0|494|958", _
        "Br|Bromine|35|79.904|Liquid|Halogen|2.96|+5,+1,-1|[Ar] 3d10 4s2 4p5|Orthorhombic|3.122|115|1139.9|265.8|332.0", _
        "Kr|Krypton|36|83.798|Gas|Noble Gas|3.00|+2,0|[Ar] 3d10 4s2 4p6|FCC|0.003733|?|1350.8|115.79|119.93", _
        "Rb|Rubidium|37|85.468|Solid|Alkali Metal|0.82|+1|[Kr] 5s1|BCC|1.532|235|403.0|312.46|961", _
        "Sr|Strontium|38|87.62|Solid|Alkaline Earth|0.95|+2|[Kr] 5s2|FCC|2.64|200|549.5|1050|1655", _
        "Y|Yttrium|39|88.906|Solid|Transition Metal|1.22|+3|[Kr] 4d1 5s2|Hexagonal|4.469|180|600.0|1799|3609", _
        "Zr|Zirconium|40|91.224|Solid|Transition Metal|1.33|+4|[Kr] 4d2 5s2|Hexagonal|6.506|155|640.1|2128|4682", _
        "Nb|Niobium|41|92.906|Solid|Transition Metal|1.6|+5,+3|[Kr] 4d4 5s1|BCC|8.57|145|652.1|2750|5017", _
        "Mo|Molybdenum|42|95.96|Solid|Transition Metal|2.16|+6|[Kr] 4d5 5s1|BCC|10.22|145|684.3|2896|4912", _
        "Tc|Technetium|43|98.0|Solid|Transition Metal|1.9|+7|[Kr] 4d5 5s2|Hexagonal|11.5|135|702.0|2430|4538", _
        "Ru|Ruthenium|44|101.07|Solid|Transition Metal|2.2|+4,+3|[Kr] 4d7 5s1|Hexagonal|12.37|130|710.2|2607|4423", _
        "Rh|Rhodium|45|102.906|Solid|Transition Metal|2.28|+3|[Kr] 4d8 5s1|FCC|12.41|135|719.7|2237|3968", _
        "Pd|Palladium|46|106.42|Solid|Transition Metal|2.20|+4,+2|[Kr] 4d10|FCC|12.02|140|804.4|1828.05|3236", _
        "Ag|Silver|47|107.868|Solid|Transition Metal|1.93|+1|[Kr] 4d10 5s1|FCC|10.501|160|731.0|1234.93|2435", _
        "Cd|Cadmium|48|112.411|Solid|Transition Metal|1.69|+2|[Kr] 4d10 5s2|Hexagonal|8.69|155|867.8|594.22|1040", _
        "In|Indium|49|114.818|Solid|Other Metal|1.78|+3|[Kr] 4d10 5s2 5p1|Tetragonal|7.31|155|558.3|429.75|2345", _
        "Sn|Tin|50|118.71|Solid|Other Metal|1.96|+4,+2|[Kr] 4d10 5s2 5p2|Tetragonal|7.287|145|708.6|505.08|2875", _
        "Sb|Antimony|51|121.760|Solid|Metalloid|2.05|+5,+3,-3|[Kr] 4d10 5s2 5p3|Rhombohedral|6.685|145|834.0|903.78|1860", _
        "Te|Tellurium|52|127.60|Solid|Metalloid|2.1|+6,+4,-2|[Kr] 4d10 5s2 5p4|Hexagonal|6.232|140|869.3|722.66|1261", _
        "I|Iodine|53|126.904|Solid|Halogen|2.66|+7,+5,+1,-1|[Kr] 4d10 5s2 5p5|Orthorhombic|4.93|140|1008.4|386.85|457.4", _
        "Xe|Xenon|54|131.293|Gas|Noble Gas|2.6|+6,+4,+2|[Kr] 4d10 5s2 5p6|FCC|0.005887|?|1170.4|161.4|165.03", _
        "Cs|Cesium|55|132.905|Solid|Alkali Metal|0.79|+1|[Xe] 6s1|BCC|1.873|260|375.7|301.59|944", _
        "Ba|Barium|56|137.327|Solid|Alkaline Earth|0.89|+2|[Xe] 6s2|BCC|3.594|215|502.9|1000|2170", _
        "La|Lanthanum|57|138.905|Solid|Lanthanide|1.10|+3|[Xe] 5d1 6s2|Hexagonal|6.145|195|538.1|1193|3737", _
        "Ce|Cerium|58|140.116|Solid|Lanthanide|1.12|+4,+3|[Xe] 4f1 5d1 6s2|FCC|6.77|185|534.4|1068|3716", _
        "Pr|Praseodymium|59|140.908|Solid|Lanthanide|1.13|+3|[Xe] 4f3 6s2|Hexagonal|6.773|185|527.0|1208|3793", _
        "Nd|Neodymium|60|144.242|Solid|Lanthanide|1.14|+3|[Xe] 4f4 6s2|Hexagonal|7.007|185|533.1|1297|3347", _
        "Pm|Promethium|61|145.0|Solid|Lanthanide|?|+3|[Xe] 4f5 6s2|Hexagonal|7.26|185|540.0|1315|3273", _
        "Sm|Samarium|62|150.36|Solid|Lanthanide|1.17|+3,+2|[Xe] 4f6 6s2|Rhombohedral|7.52|185|544.5|1345|2067", _
        "Eu|Europium|63|151.964|Solid|Lanthanide|?|+3,+2|[Xe] 4f7 6s2|BCC|5.243|185|547.1|1099|1802", _
        "Gd|Gadolinium|64|157.25|Solid|Lanthanide|1.20|+3|[Xe] 4f7 5d1 6s2|Hexagonal|7.895|180|593.4|1585|3546", _
        "Tb|Terbium|65|158.925|Solid|Lanthanide|?|+4,+3|[Xe] 4f9 6s2|Hexagonal|8.229|175|565.8|1629|3503", _
        "Dy|Dysprosium|66|162.500|Solid|Lanthanide|1.22|+3|[Xe] 4f10 6s2|Hexagonal|8.55|175|573.0|1680|2840", _
        "Ho|Holmium|67|164.930|Solid|Lanthanide|1.23|+3|[Xe] 4f11 6s2|Hexagonal|8.795|175|581.0|1734|2993", _
        "Er|Erbium|68|167.259|Solid|Lanthanide|1.24|+3|[Xe] 4f12 6s2|Hexagonal|9.066|175|589.3|1802|3141", _
        "Tm|Thulium|69|168.934|Solid|Lanthanide|1.25|+3,+2|[Xe] 4f13 6s2|Hexagonal|9.321|175|596.7|1818|2223", _
        "Yb|Ytterbium|70|173.054|Solid|Lanthanide|?|+3,+2|[Xe] 4f14 6s2|FCC|6.965|175|603.4|1097|1469", _
        "Lu|Lutetium|71|174.967|Solid|Lanthanide|1.27|+3|[Xe] 4f14 5d1 6s2|Hexagonal|9.84|175|523.5|1925|3675", _
        "Hf|Hafnium|72|178.49|Solid|Transition Metal|1.3|+4|[Xe] 4f14 5d2 6s2|Hexagonal|13.31|155|658.5|2506|4876", _
        "Ta|Tantalum|73|180.948|Solid|Transition Metal|1.5|+5|[Xe] 4f14 5d3 6s2|BCC|16.654|145|761.0|3290|5731", _
        "W|Tungsten|74|183.84|Solid|Transition Metal|2.36|+6|[Xe] 4f14 5d4 6s2|BCC|19.25|135|770.0|3695|5828", _
        "Re|Rhenium|75|186.207|Solid|Transition Metal|1.9|+7|[Xe] 4f14 5d5 6s2|Hexagonal|21.02|135|760.0|3459|5869", _
        "Os|Osmium|76|190.23|Solid|Transition Metal|2.2|+4|[Xe] 4f14 5d6 6s2|Hexagonal|22.61|130|840.0|3306|5285", _
        "Ir|Iridium|77|192.217|Solid|Transition Metal|2.20|+4,+3|[Xe] 4f14 5d7 6s2|FCC|22.56|135|880.0|2719|4701", _
        "Pt|Platinum|78|195.084|Solid|Transition Metal|2.28|+4,+2|[Xe] 4f14 5d9 6s1|FCC|21.46|135|870.0|2041.4|4098", _
        "Au|Gold|79|196.967|Solid|Transition Metal|2.54|+3,+1|[Xe] 4f14 5d10 6s1|FCC|19.282|135|890.1|1337.33|3129", _
        "Hg|Mercury|80|200.59|Liquid|Transition Metal|2.00|+2,+1|[Xe] 4f14 5d10 6s2|Rhombohedral|13.5336|150|1007.1|234.43|629.88", _
        "Tl|Thallium|81|204.383|Solid|Other Metal|1.62|+3,+1|[Xe] 4f14 5d10 6s2 6p1|Hexagonal|11.85|190|589.4|577|1746", _
        "Pb|Lead|82|207.2|Solid|Other Metal|2.33|+4,+2|[Xe] 4f14 5d10 6s2 6p2|FCC|11.342|180|715.6|600.61|2022", _
        "Bi|Bismuth|83|208.980|Solid|Other Metal|2.02|+5,+3|[Xe] 4f14 5d10 6s2 6p3|Rhombohedral|9.807|160|703.0|544.7|1837", _
        "Po|Polonium|84|209.0|Solid|Metalloid|2.0|+4,+2|[Xe] 4f14 5d10 6s2 6p4|Cubic|9.32|190|812.1|527|1235", _
        "At|Astatine|85|210.0|Solid|Halogen|2.2|-1|[Xe] 4f14 5d10 6s2 6p5|?|?|?|899.0|575|610", _
        "Rn|Radon|86|222.0|Gas|Noble Gas|?|0|[Xe] 4f14 5d10 6s2 6p6|FCC|0.00973|?|1037.0|202|211.3", _
        "Fr|Francium|87|223.0|Solid|Alkali Metal|0.7|+1|[Rn] 7s1|?|?|?|380.0|300|950", _
        "Ra|Radium|88|226.0|Solid|Alkaline Earth|0.9|+2|[Rn] 7s2|BCC|5.5|215|509.3|973|2010", _
        "Ac|Actinium|89|227.0|Solid|Actinide|1.1|+3|[Rn] 6d1 7s2|FCC|10.07|195|499.0|1323|3471", _
        "Th|Thorium|90|232.038|Solid|Actinide|1.3|+4|[Rn] 6d2 7s2|FCC|11.72|180|587.0|2023|5061", _
        "Pa|Protactinium|91|231.036|Solid|Actinide|1.5|+5,+4|[Rn] 5f2 6d1 7s2|Tetragonal|15.37|180|568.0|1841|4300", _
        "U|Uranium|92|238.029|Solid|Actinide|1.38|+6,+5,+4,+3|[Rn] 5f3 6d1 7s2|Orthorhombic|18.95|175|597.6|1405.3|4404", _
        "Np|Neptunium|93|237.0|Solid|Actinide|1.36|+6,+5,+4,+3|[Rn] 5f4 6d1 7s2|Orthorhombic|20.45|175|604.5|917|4273", _
        "Pu|Plutonium|94|244.0|Solid|Actinide|1.28|+6,+5,+4,+3|[Rn] 5f6 7s2|Monoclinic|19.816|175|584.7|912.5|3501", _
        "Am|Americium|95|243.0|Solid|Actinide|1.3|+6,+5,+4,+3|[Rn] 5f7 7s2|Hexagonal|13.67|175|578.0|1449|2880", _
        "Cm|Curium|96|247.0|Solid|Actinide|1.3|+3|[Rn] 5f7 6d1 7s2|Hexagonal|13.51|?|581.0|1613|3383", _
        "Bk|Berkelium|97|247.0|Solid|Actinide|1.3|+4,+3|[Rn] 5f9 7s2|Hexagonal|14.78|?|601.0|1259|2900", _
        "Cf|Californium|98|251.0|Solid|Actinide|1.3|+3|[Rn] 5f10 7s2|Hexagonal|15.1|?|608.0|1173|1743", _
        "Es|Einsteinium|99|252.0|Solid|Actinide|1.3|+3|[Rn] 5f11 7s2|FCC|8.84|?|619.0|1133|1269", _
        "Fm|Fermium|100|257.0|Solid|Actinide|1.3|+3|[Rn] 5f12 7s2|?|?|?|627.0|1800|?", _
        "Md|Mendelevium|101|258.0|Solid|Actinide|1.3|+3,+2|[Rn] 5f13 7s2|?|?|?|635.0|1100|?", _
        "No|Nobelium|102|259.0|Solid|Actinide|1.3|+3,+2|[Rn] 5f14 7s2|?|?|?|642.0|1100|?", _
        "Lr|Lawrencium|103|262.0|Solid|Actinide|?|+3|[Rn] 5f14 7s2 7p1|?|?|?|470.0|1900|?", _
        "Rf|Rutherfordium|104|261.0|?|Transition Metal|?|+4|[Rn] 5f14 6d2 7s2|?|?|?|580.0|?|?", _
        "Db|Dubnium|105|262.0|?|Transition Metal|?|+5|[Rn] 5f14 6d3 7s2|?|?|?|?|?|?", _
        "Sg|Seaborgium|106|266.0|?|Transition Metal|?|+6|[Rn] 5f14 6d4 7s2|?|?|?|?|?|?", _
        "Bh|Bohrium|107|264.0|?|Transition Metal|?|+7|[Rn] 5f14 6d5 7s2|?|?|?|?|?|?", _
        "Hs|Hassium|108|277.0|?|Transition Metal|?|+8|[Rn] 5f14 6d6 7s2|?|?|?|?|?|?", _
        "Mt|Meitnerium|109|268.0|?|Transition Metal|?|?|[Rn] 5f14 6d7 7s2|?|?|?|?|?|?"}

    ''' <summary>
    ''' Fills every array in atomic-number order. Main_Load calls it again after sorting the symbol
    ''' and name arrays in place for its lists.
    ''' </summary>
    Public Sub PopulateArrays()
        ' The bound 109 matches both the array upper bound and the 109 rows of ElementLines. Row i
        ' - 1 fills slot i, so H, at row 0, lands in slot 1. Adding an element would mean changing
        ' all fifteen declarations, this bound and the table together.
        For i As Integer = 1 To 109
            ' The table rows contain no other "|" characters, so each row splits into exactly 15
            ' fields. A row with fewer fields would throw IndexOutOfRangeException at f(14). "?"
            ' fields are kept as text, not converted.
            Dim f() As String = ElementLines(i - 1).Split("|"c)
            ' For i = 26, the row "Fe|Iron|26|..." gives AtomicSymbol(26) = "Fe". The slot is
            ' chosen by the row's position, not by its number field.
            AtomicSymbol(i) = f(0)
            AtomicName(i) = f(1)
            ' f(2) is only copied and is never used to pick the slot. The table must therefore be
            ' in ascending atomic-number order for index and AtomicNumber to agree.
            AtomicNumber(i) = f(2)
            ' Mass is kept as written, so "98.0" and "65.38" keep their different precision.
            AtomicMass(i) = f(3)
            AtomicState(i) = f(4)
            AtomicFamily(i) = f(5)
            AtomicElectroNegativities(i) = f(6)
            AtomicOxidationStates(i) = f(7)
            AtomicElectronConfigurations(i) = f(8)
            AtomicCrystalStructure(i) = f(9)
            ' Field 10 is density, directly after the crystal structure in field 9. This matches
            ' the column order in the comment above the table, so columns cannot be reordered
            ' without changing these indices.
            AtomicDensity(i) = f(10)
            AtomicRadius(i) = f(11)
            AtomicFirstIE(i) = f(12)
            AtomicMeltingPoint(i) = f(13)
            ' Field 14 is the last column. Each pass overwrites every one of the 15 arrays at slot
            ' i, so calling PopulateArrays again restores atomic-number order after a sort, while
            ' slot 0 is never written.
            AtomicBoilingPoint(i) = f(14)
        Next
    End Sub
End Module
