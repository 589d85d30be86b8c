' Supplies built-in atom tables for named molecules and shapes, and handles the menu commands that
' show help or the about box, open a molecule file, or switch the view to a built-in molecule or a
' lattice. Every handler first stops auto-rotation and clears the selection, and most then reset
' the shared view state: DisplayMode, Zoom, Magnification and the rotation track bar. The handlers
' that load a model fill the site data through a loader, then call FitSitesToView, and only then
' assign RenderMolecule's result to MainPicture.Image. This order matters, because fitting and
' drawing work on whatever sites were loaded last.
Imports System.Drawing.Imaging
Imports System.Math

Partial Public Class MoleculeViewerForm
    Inherits System.Windows.Forms.Form
    ''' <summary>
    ''' Returns one text record per atom for the given name, or Nothing if no entry matches, so
    ''' callers must check for Nothing before indexing. Each record is comma-separated: a one-based
    ''' atom number, an element symbol, x, y and z coordinates, then zero or more numbers of atoms
    ''' bonded to it. The record for atom n sits at array index n-1 in every entry here. Bonds are
    ''' listed on only one side of each pair, so anything that reads the table has to add each bond
    ''' in both directions itself.
    ''' </summary>
    Private Function LoadMoleculeAtoms(ByVal name As String) As String()
        If name = "METHANE" Then
            ' In VB the bound in Dim is the last index, not the count, so molecule_data(4) holds
            ' five records, indices 0 to 4. Each entry's bound is one less than its atom count.
            Dim molecule_data(4) As String
            ' Worked example: atom 1 is carbon at the origin and is bonded to atoms 2, 3, 4 and 5.
            ' The hydrogen records list no partners, because their bonds already appear here.
            molecule_data(0) = "1,C,0.000,0.000,0.000,2,3,4,5"
            molecule_data(1) = "2,H,0.000,1.090,0.000"
            molecule_data(2) = "3,H,1.031,-0.364,0.000"
            molecule_data(3) = "4,H,-0.516,-0.364,-0.893"
            molecule_data(4) = "5,H,-0.516,-0.364,0.893"
            Return molecule_data
        End If
        If name = "ETHANE" Then
            Dim molecule_data(7) As String
            ' The carbon-carbon bond is stored once, in atom 1's list as "2". Atom 2's record
            ' therefore lists only its own hydrogens, 6, 7 and 8.
            molecule_data(0) = "1,C,-0.752,0.001,-0.141,2,3,4,5"
            molecule_data(1) = "2,C,0.752,-0.001,0.141,6,7,8"
            molecule_data(2) = "3,H,-1.158,0.991,0.070"
            molecule_data(3) = "4,H,-1.240,-0.737,0.496"
            molecule_data(4) = "5,H,-0.924,-0.249,-1.188"
            molecule_data(5) = "6,H,1.158,-0.991,-0.070"
            molecule_data(6) = "7,H,0.924,0.249,1.188"
            molecule_data(7) = "8,H,1.240,0.737,-0.496"
            Return molecule_data
        End If
        If name = "PROPANE" Then
            Dim molecule_data(10) As String
            ' A bond list is not kept in order. Here atom 1 names carbon 2 first and then its
            ' hydrogens 4 to 6, while in PENTANE the neighbouring carbon comes last.
            molecule_data(0) = "1,C,1.241,0.444,0.349,2,4,5,6"
            molecule_data(1) = "2,C,-0.011,-0.441,0.333,3,7,8"
            molecule_data(2) = "3,C,-1.176,0.296,-0.332,9,10,11"
            molecule_data(3) = "4,H,1.516,0.699,-0.675"
            molecule_data(4) = "5,H,2.058,-0.099,0.827"
            molecule_data(5) = "6,H,1.035,1.354,0.913"
            molecule_data(6) = "7,H,-0.283,-0.691,1.359"
            molecule_data(7) = "8,H,0.204,-1.354,-0.225"
            molecule_data(8) = "9,H,-0.914,0.551,-1.359"
            molecule_data(9) = "10,H,-1.396,1.211,0.219"
            molecule_data(10) = "11,H,-2.058,-0.345,-0.332"
            Return molecule_data
        End If
        If name = "BUTANE" Then
            Dim molecule_data(13) As String
            molecule_data(0) = "1,C,-1.855,-0.242,-0.433,2,5,6,7"
            molecule_data(1) = "2,C,-0.587,0.489,-0.003,3,8,9"
            molecule_data(2) = "3,C,0.592,-0.480,-0.025,4,10,11"
            molecule_data(3) = "4,C,1.855,0.245,0.429,12,13,14"
            molecule_data(4) = "5,H,-2.697,0.450,-0.417"
            molecule_data(5) = "6,H,-2.050,-1.067,0.254"
            molecule_data(6) = "7,H,-1.725,-0.633,-1.442"
            molecule_data(7) = "8,H,-0.717,0.880,1.006"
            molecule_data(8) = "9,H,-0.392,1.313,-0.689"
            molecule_data(9) = "10,H,0.733,-0.857,-1.038"
            molecule_data(10) = "11,H,0.389,-1.313,0.648"
            molecule_data(11) = "12,H,1.714,0.622,1.442"
            molecule_data(12) = "13,H,2.057,1.079,-0.244"
            molecule_data(13) = "14,H,2.697,-0.447,0.413"
            Return molecule_data
        End If
        If name = "PENTANE" Then
            Dim molecule_data(16) As String
            ' Atom 1 lists its hydrogens 6, 7 and 8 before carbon 2. Anything reading the list
            ' must not assume that neighbours are sorted or grouped by element.
            molecule_data(0) = "1,C,2.484,-0.389,0.322,6,7,8,2"
            molecule_data(1) = "2,C,1.261,0.350,-0.243,9,10,3"
            molecule_data(2) = "3,C,-0.027,-0.348,0.199,4,11,12"
            molecule_data(3) = "4,C,-1.249,0.421,-0.326,5,13,14"
            molecule_data(4) = "5,C,-2.536,-0.311,0.047,15,16,17"
            molecule_data(5) = "6,H,2.471,-1.420,-0.033"
            molecule_data(6) = "7,H,2.443,-0.371,1.412"
            molecule_data(7) = "8,H,3.393,0.112,-0.016"
            molecule_data(8) = "9,H,1.324,0.350,-1.332"
            molecule_data(9) = "10,H,1.271,1.378,0.122"
            molecule_data(10) = "11,H,-0.074,-0.384,1.288"
            molecule_data(11) = "12,H,-0.048,-1.362,-0.205"
            molecule_data(12) = "13,H,-1.183,0.500,-1.412"
            molecule_data(13) = "14,H,-1.259,1.420,0.112"
            molecule_data(14) = "15,H,-2.608,-0.407,1.130"
            molecule_data(15) = "16,H,-2.540,-1.303,-0.404"
            molecule_data(16) = "17,H ,-3.393,0.254,-0.321"
            Return molecule_data
        End If
        If name = "ETHENE" Then
            Dim molecule_data(5) As String
            ' Atom 1 holds the carbon-carbon link plus its two hydrogens. Only the partner numbers
            ' are stored; these records carry no bond order.
            molecule_data(0) = "1,C,0.000,-0.700,0.000,2,3,4"
            molecule_data(1) = "2,C, 0.000,0.700,0.000,5,6"
            molecule_data(2) = "3,H,-0.935,-1.240,0.000"
            molecule_data(3) = "4,H,0.935,-1.240,0.000"
            molecule_data(4) = "5,H,-0.935,1.240,0.000"
            molecule_data(5) = "6,H,0.935,1.240,0.000"
            Return molecule_data
        End If
        If name = "PROPENE" Then
            Dim molecule_data(8) As String
            molecule_data(0) = "1,C,-0.482,-1.350,0.000,2,3,4"
            ' The partners are written as 6 then 5, so the list is not ascending even within one
            ' record.
            molecule_data(1) = "2,C,-0.477,0.051,0.000,6,5"
            molecule_data(2) = "3,H,-1.420,-1.885,0.000"
            molecule_data(3) = "4,H,0.450,-1.896,0.000"
            molecule_data(4) = "5,H,-1.412,0.592,0.000"
            ' Atom numbers are not grouped by element: carbon 6 comes after hydrogens 3 to 5. An
            ' atom is identified by its number, never by its position among atoms of the same
            ' element.
            molecule_data(5) = "6,C,0.844,0.819,0.000,7,8,9"
            molecule_data(6) = "7,H,1.417,0.560,-0.890"
            molecule_data(7) = "8,H,1.417,0.560,0.890"
            molecule_data(8) = "9,H,0.639,1.890,0.000"
            Return molecule_data
        End If
        If name = "ETHYNE" Then
            Dim molecule_data(3) As String
            ' A record may list a single partner, as atom 2 does with "4", or none at all, as the
            ' hydrogen records do.
            molecule_data(0) = "1,C,0.000,-0.600,0.000,2,3"
            molecule_data(1) = "2,C,0.000,0.600,0.000,4"
            molecule_data(2) = "3,H,0.000,-1.660,0.000"
            molecule_data(3) = "4,H,0.000,1.660,0.000"
            Return molecule_data
        End If
        If name = "PROPYNE" Then
            Dim molecule_data(6) As String
            molecule_data(0) = "1,C,-0.257,-1.015,0.000,2,3"
            molecule_data(1) = "2,C,-0.257,0.185,0.000,4"
            molecule_data(2) = "3,H,-0.257,-2.075,0.000"
            molecule_data(3) = "4,C,-0.257,1.711,0.000,5,6,7"
            molecule_data(4) = "5,H,-0.771,2.075,0.890"
            molecule_data(5) = "6,H,-0.771,2.075,-0.890"
            molecule_data(6) = "7,H,0.771,2.075,0.000"
            Return molecule_data
        End If
        If name = "METHANOL" Then
            Dim molecule_data(5) As String
            ' The first record with a second element, oxygen at atom 2. The element field can be
            ' any symbol string, for example "Cl", "Br", "Te" and "Xe" further down.
            molecule_data(0) = "1,C,-0.748,-0.015,0.024,2,3,4,5"
            molecule_data(1) = "2,O,0.558,0.420,-0.278,6"
            molecule_data(2) = "3,H,-1.293,-0.202,-0.901"
            molecule_data(3) = "4,H,-1.263,0.754,0.600"
            molecule_data(4) = "5,H,-0.699,-0.934,0.609"
            molecule_data(5) = "6,H,0.716,1.404,0.137"
            Return molecule_data
        End If
        If name = "ETHANOL" Then
            Dim molecule_data(8) As String
            ' Atom 1's list ends with carbon 6, which is declared later in the array. A bond may
            ' therefore point forward to a record that has not yet been read.
            molecule_data(0) = "1,C,-0.426,-0.115,-0.147,2,3,4,6"
            molecule_data(1) = "2,O,-0.599,1.244,-0.481,5"
            molecule_data(2) = "3,H,-0.750,-0.738,-0.981"
            molecule_data(3) = "4,H,-1.022,-0.351,0.735"
            molecule_data(4) = "5,H,-1.642,1.434,-0.689"
            molecule_data(5) = "6,C,1.047,-0.383,0.147,7,8,9"
            molecule_data(6) = "7,H,1.370,0.240,0.981"
            molecule_data(7) = "8,H,1.642,-0.147,-0.735"
            molecule_data(8) = "9,H,1.180,-1.434,0.405"
            Return molecule_data
        End If
        If name = "AX2" Then
            Dim molecule_data(2) As String
            ' The central atom lists both partners, and the two outer atoms list none. The same
            ' pattern is used by every AX entry that follows.
            molecule_data(0) = "1,C,0.000,0.000,0.000,2,3"
            molecule_data(1) = "2,O,0.000,-1.162,0.000"
            molecule_data(2) = "3,O,0.000,1.162,0.000"
            Return molecule_data
        End If
        If name = "AX3" Then
            Dim molecule_data(3) As String
            molecule_data(0) = "1,B,-0.346,-0.028,-0.075,2,3,4"
            molecule_data(1) = "2,F,-1.039,1.100,0.875"
            molecule_data(2) = "3,F,1.276,-0.086,-0.220"
            molecule_data(3) = "4,F,-1.276,-1.100,-0.875"
            Return molecule_data
        End If
        If name = "AX4" Then
            Dim molecule_data(4) As String
            ' AX4 holds exactly the same five records as METHANE, so both names yield identical
            ' models.
            molecule_data(0) = "1,C,0.000,0.000,0.000,2,3,4,5"
            molecule_data(1) = "2,H,0.000,1.090,0.000"
            molecule_data(2) = "3,H,1.031,-0.364,0.000"
            molecule_data(3) = "4,H,-0.516,-0.364,-0.893"
            molecule_data(4) = "5,H,-0.516,-0.364,0.893"
            Return molecule_data
        End If
        If name = "AX5" Then
            Dim molecule_data(5) As String
            ' The central atom's bond list has five entries. Across this table, lists run from
            ' none up to six, the most being AX6's sulfur, so a reader must accept a variable
            ' number of trailing fields.
            molecule_data(0) = "1,P,0.000,0.000,0.000,2,3,4,5,6"
            molecule_data(1) = "2,Cl,-2.040,0.000,0.000"
            molecule_data(2) = "3,Cl,0.000,0.000,2.040"
            molecule_data(3) = "4,Cl,0.000,0.000,-2.040"
            molecule_data(4) = "5,Cl,1.020,1.767,0.000"
            molecule_data(5) = "6,Cl,1.020,-1.767,0.000"
            Return molecule_data
        End If
        If name = "AX6" Then
            Dim molecule_data(6) As String
            ' The z value is written as -0.000. Anything comparing coordinates as text rather than
            ' as parsed numbers would treat this differently from 0.000.
            molecule_data(0) = "1,S,-0.049,0.317,-0.000,2,3,4,5,6,7"
            molecule_data(1) = "2,F,0.907,0.333,1.483"
            molecule_data(2) = "3,F,-0.640,-1.298,0.395"
            molecule_data(3) = "4,F,-1.002,0.295,-1.486"
            molecule_data(4) = "5,F,-1.411,1.024,0.872"
            molecule_data(5) = "6,F,0.531,1.936,-0.398"
            molecule_data(6) = "7,F,1.317,-0.388,-0.866"
            Return molecule_data
        End If
        If name = "AX2E" Then
            Dim molecule_data(2) As String
            molecule_data(0) = "1,S,0.000,0.000,0.000,2,3"
            molecule_data(1) = "2,O,0.000,0.000,1.480"
            molecule_data(2) = "3,O,1.281,0.000,0.379"
            Return molecule_data
        End If
        If name = "AX3E" Then
            Dim molecule_data(3) As String
            molecule_data(0) = "1,N,0.073,0.183,-0.044,2,3,4"
            molecule_data(1) = "2,H,-0.467,-0.127,0.763"
            molecule_data(2) = "3,H,-0.587,0.517,-0.747"
            molecule_data(3) = "4,H,0.548,-0.633,-0.430"
            Return molecule_data
        End If
        If name = "AX4E" Then
            Dim molecule_data(4) As String
            molecule_data(0) = "1,Te,0.000,0.000,0.000,2,3,4,5"
            molecule_data(1) = "2,Cl,-1.128,0.397,-0.561"
            molecule_data(2) = "3,Cl,0.581,-0.020,-1.186"
            molecule_data(3) = "4,Cl,0.365,1.259,0.156"
            molecule_data(4) = "5,Cl,1.128,-0.397,0.559"
            Return molecule_data
        End If
        If name = "AX5E" Then
            Dim molecule_data(5) As String
            molecule_data(0) = "1,Br,-0.094,0.781,-0.310,2,3,4,5,6"
            molecule_data(1) = "2,F,-0.094,2.641,-0.310"
            molecule_data(2) = "3,F,1.766,0.781,-0.310"
            molecule_data(3) = "4,F,-0.094,-1.079,-0.310"
            molecule_data(4) = "5,F,-1.954,0.781,-0.310"
            molecule_data(5) = "6,F,-0.094,0.781,1.550 "
            Return molecule_data
        End If
        If name = "AX2E2" Then
            Dim molecule_data(2) As String
            molecule_data(0) = "1,O,0.070,-0.095,0.091,2,3"
            molecule_data(1) = "2,H,-0.312,0.588,0.616"
            molecule_data(2) = "3,H,-0.540,-0.219,-0.616"
            Return molecule_data
        End If
        If name = "AX3E2" Then
            Dim molecule_data(3) As String
            molecule_data(0) = "1,Br,-0.248,0.723,0.000,2,3,4"
            molecule_data(1) = "2,F,-0.288,2.582,0.000"
            molecule_data(2) = "3,F,1.612,0.763,0.000"
            molecule_data(3) = "4,F,-2.107,0.682,0.000"
            Return molecule_data
        End If
        If name = "AX4E2" Then
            Dim molecule_data(4) As String
            molecule_data(0) = "1,Xe,-0.853,-1.912,-0.531,2,3,4,5"
            molecule_data(1) = "2,F,-0.853,-3.944,-0.531"
            molecule_data(2) = "3,F,1.179,-1.912,-0.531"
            molecule_data(3) = "4,F,-0.853,0.120,-0.531"
            molecule_data(4) = "5,F,-2.885,-1.912,-0.531"
            Return molecule_data
        End If
        If name = "FORMALDEHYDE" Then
            Dim molecule_data(3) As String
            molecule_data(0) = "1,C,0.000,0.000,0.000,2,3,4"
            molecule_data(1) = "2,O,0.000,1.370,0.000"
            molecule_data(2) = "3,H,-0.935,-0.540,0.000"
            molecule_data(3) = "4,H,0.935,-0.540,0.000"
            Return molecule_data
        End If
        If name = "ACETALDEHYDE" Then
            Dim molecule_data(6) As String
            ' Coordinates are not always written with three decimals. Here they appear as "0", and
            ' below as "0.89" and "-0.09", so the fields have no fixed width.
            molecule_data(0) = "1,C,0,0,0,2,3,4"
            molecule_data(1) = "2,O,-1.304,0.186,0"
            molecule_data(2) = "3,H,0.673,0.857,0"
            molecule_data(3) = "4,C,0.573,-1.429,0,5,6,7"
            molecule_data(4) = "5,H,0.232,-1.958,0.89"
            molecule_data(5) = "6,H,0.232,-1.958,-0.89"
            molecule_data(6) = "7,H,1.662,-1.384,0"
            Return molecule_data
        End If
        If name = "BENZALDEHYDE" Then
            Dim molecule_data(13) As String
            molecule_data(0) = "1,C,-1.298,0.499,-0.131,7,2,6"
            molecule_data(1) = "2,C,-0.102,1.220,-0.131,3,8"
            molecule_data(2) = "3,C,1.120,0.544,-0.131,4,9"
            molecule_data(3) = "4,C,1.147,-0.852,-0.131,5,10"
            molecule_data(4) = "5,C,-0.050,-1.573,-0.131,6,11"
            molecule_data(5) = "6,C,-1.272,-0.898,-0.131,12"
            molecule_data(6) = "7,H, -2.252,1.026,-0.131"
            molecule_data(7) = "8,C,-0.131,2.759,-0.131,14,13"
            molecule_data(8) = "9,H,2.054,1.107,-0.131"
            molecule_data(9) = "10,H,2.101,-1.379,-0.131"
            molecule_data(10) = "11,H,-0.029,-2.663,-0.131"
            molecule_data(11) = "12,H,-2.206,-1.460,-0.131"
            molecule_data(12) = "13,O,-1.284,3.396,-0.131"
            molecule_data(13) = "14,H,0.803,3.322,-0.131"
            Return molecule_data
        End If
        If name = "ACETONE" Then
            Dim molecule_data(9) As String
            ' Atom 1 lists only its hydrogens 8, 9 and 10. Its bond to the central carbon is
            ' stored in atom 3's record as "1", a backward reference to an earlier atom.
            molecule_data(0) = "1,C,-1.290,-0.674,0.011,8,9,10"
            molecule_data(1) = "2,C,1.290,-0.674,-0.002,3,5,6,7"
            molecule_data(2) = "3,C,0.000,0.125,0.008,1,4"
            molecule_data(3) = "4,O,0.000,1.335,0.014"
            molecule_data(4) = "5,H,2.178,-0.003,0.000"
            molecule_data(5) = "6,H,1.335,-1.312,-0.913"
            molecule_data(6) = "7,H,1.342,-1.325,0.900"
            molecule_data(7) = "8,H,-2.178,-0.003,0.021"
            molecule_data(8) = "9,H,-1.333,-1.325,0.913"
            molecule_data(9) = "10,H,-1.344,-1.312,-0.900"
            Return molecule_data
        End If
        If name = "BUTANONE" Then
            Dim molecule_data(12) As String
            ' Atom 1 lists 2 and 4 but not 3. The 1-3 bond is recorded only in atom 3's list, as
            ' "1".
            molecule_data(0) = "1,C,0.000,0.000,0.000,2,4"
            molecule_data(1) = "2,C,1.503,0.000,0.000,10,5,6"
            molecule_data(2) = "3,C,-0.759,1.297,0.000,1,7,8,9"
            molecule_data(3) = "4,O,-0.596,-1.039,0.121"
            molecule_data(4) = "5,H,1.866,0.506,0.895"
            molecule_data(5) = "6,H,1.861,-1.029,0.000"
            molecule_data(6) = "7,H,-0.878,1.648,-1.025"
            molecule_data(7) = "8,H,-0.211,2.042,0.577"
            molecule_data(8) = "9,H,-1.741,1.144,0.447"
            molecule_data(9) = "10,C,2.030,0.727,-1.255,11,12,13"
            molecule_data(10) = "11,H,1.695,1.764,-1.247"
            molecule_data(11) = "12,H,3.119,0.701,-1.264"
            molecule_data(12) = "13,H,1.649,0.232,-2.149"
            Return molecule_data
        End If
        If name = "FORMICACID" Then
            Dim molecule_data(4) As String
            molecule_data(0) = "1,C,0,0,0,2,3,4"
            molecule_data(1) = "2,O,1.151,0.355,-0.532"
            molecule_data(2) = "3,H,-0.064,-0.903,0.608"
            molecule_data(3) = "4,O,-1.223,0.836,-0.232,5"
            molecule_data(4) = "5,H,-2.141,0.553,0.192"
            Return molecule_data
        End If
        If name = "ACETICACID" Then
            Dim molecule_data(7) As String
            molecule_data(0) = "1,C,0,0,0,4,3,2"
            molecule_data(1) = "2,O,1.151,0.355,-0.531"
            molecule_data(2) = "3,C,-0.09,-1.275,0.86,6,7,8"
            molecule_data(3) = "4,O,-1.223,0.837,-0.231,5"
            molecule_data(4) = "5,H,-1.162,1.706,-0.817"
            molecule_data(5) = "6,H,-0.802,-1.967,0.41"
            molecule_data(6) = "7,H,-0.425,-1.013,1.864"
            molecule_data(7) = "8,H,0.891,-1.746,0.915"
            Return molecule_data
        End If
        If name = "BENZOICACID" Then
            Dim molecule_data(14) As String
            ' The six ring carbons close on atom 11, which is named by both atom 5 and atom 6.
            ' Both entries are needed to complete the ring, because atom 11's own list names only
            ' its hydrogen 15.
            molecule_data(0) = "1,C,0.000,0.000,0.000,2,3,4"
            molecule_data(1) = "2,C,0.000,0.000,1.399,5,7"
            molecule_data(2) = "3,C,1.206,0.000,-0.708,6,8"
            molecule_data(3) = "4,C,-1.258,0.000,-0.785,9,10"
            molecule_data(4) = "5,C,1.213,0.000,2.084,11,12"
            molecule_data(5) = "6,C,2.413,0.000,-0.015,11,13"
            molecule_data(6) = "7,H,-0.941,0.000,1.940"
            molecule_data(7) = "8,H,1.177,0.000,-1.794"
            molecule_data(8) = "9,O,-1.325,0.000,-2.004"
            molecule_data(9) = "10,O,-2.368,0.000,0.002,14"
            molecule_data(10) = "11,C,2.419,0.000,1.381,15"
            molecule_data(11) = "12,H,1.218,0.000,3.171"
            molecule_data(12) = "13,H,3.351,0.000,-0.563"
            molecule_data(13) = "14,H,-3.123,0.000,-0.622"
            molecule_data(14) = "15,H,3.363,0.000,1.921"
            Return molecule_data
        End If
        If name = "CAFFEINE" Then
            ' Bound 23 gives 24 records, the largest table here. Its atom numbers run from 1 to 24
            ' in the same order as the indices 0 to 23.
            Dim molecule_data(23) As String
            molecule_data(0) = "1,C,-1.799,0.022,0.602,2,7,14"
            molecule_data(1) = "2,N,-1.586,-0.945,-0.363,3,4"
            molecule_data(2) = "3,C,-2.731,-1.654,-0.954,16,17,18"
            molecule_data(3) = "4,C,-0.301,-1.248,-0.776,5,13"
            molecule_data(4) = "5,C,0.789,-0.574,-0.214,6,11"
            molecule_data(5) = "6,C,0.563,0.404,0.763,7,9"
            molecule_data(6) = "7,N,-0.728,0.694,1.163,8"
            molecule_data(7) = "8,C,-0.964,1.720, 2.189,19,20,21"
            molecule_data(8) = "9,N,1.752,0.896,1.139,10"
            molecule_data(9) = "10,C,2.729,0.287,0.454,15"
            ' Atom 11 points back to atom 10, which is also named by atom 9. This closes the
            ' second ring without atom 10 listing either neighbour.
            molecule_data(10) = "11,N,2.158,-0.638,-0.400,10,12"
            molecule_data(11) = "12,C,2.871,-1.524,-1.331,22,23,24"
            molecule_data(12) = "13,O,-0.101,-2.186,-1.712"
            molecule_data(13) = "14,O,-3.048,0.309,0.996"
            molecule_data(14) = "15,H,3.786,0.485,0.553"
            molecule_data(15) = "16,H,-2.947,-2.544,-0.368"
            molecule_data(16) = "17,H,-2.491,-1.941,-1.976"
            molecule_data(17) = "18,H,-3.601,-1.000,-0.955"
            molecule_data(18) = "19,H,-1.088,2.689,1.711"
            molecule_data(19) = "20,H,-0.114,1.756,2.868"
            molecule_data(20) = "21,H,-1.864,1.473,2.748"
            molecule_data(21) = "22,H,2.981,-1.026,-2.293"
            molecule_data(22) = "23,H,2.305,-2.444,-1.462"
            molecule_data(23) = "24,H,3.855,-1.757,-0.929"
            Return molecule_data
        End If
        ' Reached only when the name matched none of the entries above.
        Return Nothing
    End Function

    ''' <summary>
    ''' Turns auto-rotation off and clears the selection, then hands off to RegistrationModule to
    ''' open the help. Unlike the loading handlers, it leaves the model, zoom and display mode
    ''' untouched.
    ''' </summary>
    Private Sub OnHelpClicked(ByVal sender As Object, ByVal e As System.EventArgs) Handles HelpMenuItem.Click
        ' The timer is stopped and the toolbar button is released together, so the button never
        ' shows auto-rotation as on while no ticks arrive.
        If Me.RotateTimer.Enabled = True Then Me.RotateTimer.Enabled = False
        If Me.AutoRotateToolButton.Pushed = True Then Me.AutoRotateToolButton.Pushed = False
        ClearSelection()
        RegistrationModule.OpenHelpFile()
    End Sub
    Private Sub OnAboutClicked(ByVal sender As Object, ByVal e As System.EventArgs) Handles AboutMenuItem.Click
        If Me.RotateTimer.Enabled = True Then Me.RotateTimer.Enabled = False
        If Me.AutoRotateToolButton.Pushed = True Then Me.AutoRotateToolButton.Pushed = False
        ClearSelection()

        ' ShowDialog blocks until the box closes. A form shown modally is not disposed when it
        ' closes, which is why Dispose is called after it returns.
        Dim aboutBox As New AboutForm
        aboutBox.ShowDialog()

        aboutBox.Dispose()
    End Sub
    ''' <summary>
    ''' Opens a molecule file chosen by the user and resets the view to a fitted stick drawing. This
    ''' handler also releases the select tool, which the built-in molecule and lattice handlers do
    ''' not.
    ''' </summary>
    Private Sub OnOpenFileClicked(ByVal sender As Object, ByVal e As System.EventArgs) Handles OpenMenuItem.Click
        If Me.RotateTimer.Enabled = True Then Me.RotateTimer.Enabled = False
        If Me.AutoRotateToolButton.Pushed = True Then Me.AutoRotateToolButton.Pushed = False
        If Me.SelectToolButton.Pushed = True Then Me.SelectToolButton.Pushed = False
        ClearSelection()

        ' FileName is cleared before the dialog opens, so a name left over from an earlier pick
        ' cannot trigger a second load.
        OpenFileDialog.Filter = "Molecule Files|*.txt;*.pdb"
        OpenFileDialog.FileName = ""
        OpenFileDialog.ShowDialog()
        ' The dialog's return value is not checked. Cancel leaves FileName empty, and only a
        ' non-empty FileName leads to a load.
        If OpenFileDialog.FileName <> "" Then


            ' The loader is chosen by the last three characters, upper-cased. For example,
            ' "water.txt" gives "TXT" and goes to LoadMoleculeFromCsv, while "water.pdb" gives
            ' "PDB" and goes to LoadPdbFile. Any other ending also goes to the PDB loader.
            If UCase(OpenFileDialog.FileName.Substring(OpenFileDialog.FileName.Length - 3, 3)) = "TXT" Then
                LoadMoleculeFromCsv(OpenFileDialog.FileName)

            Else
                LoadPdbFile(OpenFileDialog.FileName)

            End If
            ' Zoom and Magnification are reset before FitSitesToView, so the fit starts from a
            ' scale of 1 rather than the previous molecule's zoom.
            Zoom = 1.0
            Magnification = 1.0

            ' Runs after the file is loaded, because it sizes the view to the newly read sites.
            FitSitesToView()
            ' In this handler, stick mode is set after loading. The built-in molecule handlers set
            ' it before loading, and both orders end with the same mode.
            DisplayMode = "STICK"
            RotationTrackBar.Value = 10
            ' The new image replaces the previous one only after all state above is set, so the
            ' drawing reflects the new sites, scale and mode.
            MainPicture.Image = RenderMolecule()
        End If
    End Sub
    ''' <summary>
    ''' Shows an FCC lattice. The mode is set to "FCC" and the view is reset, then the same string
    ''' is passed to BuildLattice. No FitSitesToView call is made here, unlike when a molecule is
    ''' loaded.
    ''' </summary>
    Private Sub OnFccClicked(ByVal sender As Object, ByVal e As System.EventArgs) Handles FccMenuItem.Click
        If Me.RotateTimer.Enabled = True Then Me.RotateTimer.Enabled = False
        If Me.AutoRotateToolButton.Pushed = True Then Me.AutoRotateToolButton.Pushed = False
        ClearSelection()
        DisplayMode = "FCC"
        RotationTrackBar.Value = 10
        Zoom = 1.0
        Magnification = 1.0
        ' BuildLattice runs after Zoom and Magnification are reset, so any scale-dependent work
        ' inside it sees 1.0.
        BuildLattice("FCC")
        MainPicture.Image = RenderMolecule()
    End Sub
    ''' <summary>
    ''' Same sequence as the FCC handler, with the string "BCC" used for both DisplayMode and
    ''' BuildLattice.
    ''' </summary>
    Private Sub OnBccClicked(ByVal sender As Object, ByVal e As System.EventArgs) Handles BccMenuItem.Click
        If Me.RotateTimer.Enabled = True Then Me.RotateTimer.Enabled = False
        If Me.AutoRotateToolButton.Pushed = True Then Me.AutoRotateToolButton.Pushed = False
        ClearSelection()
        DisplayMode = "BCC"
        RotationTrackBar.Value = 10
        Zoom = 1.0
        Magnification = 1.0
        BuildLattice("BCC")
        MainPicture.Image = RenderMolecule()
    End Sub
    ''' <summary>
    ''' Same sequence as the FCC handler, with the string "HCP" used for both DisplayMode and
    ''' BuildLattice.
    ''' </summary>
    Private Sub OnHcpClicked(ByVal sender As Object, ByVal e As System.EventArgs) Handles HcpMenuItem.Click
        If Me.RotateTimer.Enabled = True Then Me.RotateTimer.Enabled = False
        If Me.AutoRotateToolButton.Pushed = True Then Me.AutoRotateToolButton.Pushed = False
        ClearSelection()
        DisplayMode = "HCP"
        RotationTrackBar.Value = 10
        Zoom = 1.0
        Magnification = 1.0
        BuildLattice("HCP")
        MainPicture.Image = RenderMolecule()
    End Sub
    ''' <summary>
    ''' Same sequence as the FCC handler, with the string "SC" used for both DisplayMode and
    ''' BuildLattice.
    ''' </summary>
    Private Sub OnScClicked(ByVal sender As Object, ByVal e As System.EventArgs) Handles ScMenuItem.Click
        If Me.RotateTimer.Enabled = True Then Me.RotateTimer.Enabled = False
        If Me.AutoRotateToolButton.Pushed = True Then Me.AutoRotateToolButton.Pushed = False
        ClearSelection()
        DisplayMode = "SC"
        RotationTrackBar.Value = 10
        Zoom = 1.0
        Magnification = 1.0
        BuildLattice("SC")
        MainPicture.Image = RenderMolecule()
    End Sub
    ''' <summary>
    ''' Loads the built-in METHANE model in stick mode. Every built-in molecule handler below
    ''' follows the same order: stop rotation, clear the selection, set the mode, load, reset the
    ''' scale, fit, reset the track bar, render.
    ''' </summary>
    Private Sub OnMethaneClicked(ByVal sender As Object, ByVal e As System.EventArgs) Handles MethaneMenuItem.Click
        If Me.RotateTimer.Enabled = True Then Me.RotateTimer.Enabled = False
        If Me.AutoRotateToolButton.Pushed = True Then Me.AutoRotateToolButton.Pushed = False
        ClearSelection()
        DisplayMode = "STICK"
        ' The load must come before FitSitesToView and RenderMolecule, since both work on the
        ' sites this call fills in.
        LoadMoleculeFromLines("METHANE")
        Zoom = 1.0
        Magnification = 1.0
        FitSitesToView()
        RotationTrackBar.Value = 10
        MainPicture.Image = RenderMolecule()
    End Sub
    ''' <summary>
    ''' Same sequence as the methane handler, loading "ETHANE".
    ''' </summary>
    Private Sub OnEthaneClicked(ByVal sender As Object, ByVal e As System.EventArgs) Handles EthaneMenuItem.Click
        If Me.RotateTimer.Enabled = True Then Me.RotateTimer.Enabled = False
        If Me.AutoRotateToolButton.Pushed = True Then Me.AutoRotateToolButton.Pushed = False
        ClearSelection()
        DisplayMode = "STICK"
        LoadMoleculeFromLines("ETHANE")
        Zoom = 1.0
        Magnification = 1.0
        FitSitesToView()
        RotationTrackBar.Value = 10
        MainPicture.Image = RenderMolecule()
    End Sub
    ''' <summary>
    ''' Same sequence as the methane handler, loading "PROPANE".
    ''' </summary>
    Private Sub OnPropaneClicked(ByVal sender As Object, ByVal e As System.EventArgs) Handles PropaneMenuItem.Click
        If Me.RotateTimer.Enabled = True Then Me.RotateTimer.Enabled = False
        If Me.AutoRotateToolButton.Pushed = True Then Me.AutoRotateToolButton.Pushed = False
        ClearSelection()
        DisplayMode = "STICK"
        LoadMoleculeFromLines("PROPANE")
        Zoom = 1.0
        Magnification = 1.0
        FitSitesToView()
        RotationTrackBar.Value = 10
        MainPicture.Image = RenderMolecule()
    End Sub
    ''' <summary>
    ''' Same sequence as the methane handler, loading "BUTANE".
    ''' </summary>
    Private Sub OnButaneClicked(ByVal sender As Object, ByVal e As System.EventArgs) Handles ButaneMenuItem.Click
        If Me.RotateTimer.Enabled = True Then Me.RotateTimer.Enabled = False
        If Me.AutoRotateToolButton.Pushed = True Then Me.AutoRotateToolButton.Pushed = False
        ClearSelection()
        DisplayMode = "STICK"
        LoadMoleculeFromLines("BUTANE")
        Zoom = 1.0
        Magnification = 1.0
        FitSitesToView()
        RotationTrackBar.Value = 10
        MainPicture.Image = RenderMolecule()
    End Sub
    ''' <summary>
    ''' Same sequence as the methane handler, loading "PENTANE".
    ''' </summary>
    Private Sub OnPentaneClicked(ByVal sender As Object, ByVal e As System.EventArgs) Handles PentaneMenuItem.Click
        If Me.RotateTimer.Enabled = True Then Me.RotateTimer.Enabled = False
        If Me.AutoRotateToolButton.Pushed = True Then Me.AutoRotateToolButton.Pushed = False
        ClearSelection()
        DisplayMode = "STICK"
        LoadMoleculeFromLines("PENTANE")
        Zoom = 1.0
        Magnification = 1.0
        FitSitesToView()
        RotationTrackBar.Value = 10
        MainPicture.Image = RenderMolecule()
    End Sub
    ''' <summary>
    ''' Same sequence as the methane handler, loading "ETHENE".
    ''' </summary>
    Private Sub OnEtheneClicked(ByVal sender As Object, ByVal e As System.EventArgs) Handles EtheneMenuItem.Click
        If Me.RotateTimer.Enabled = True Then Me.RotateTimer.Enabled = False
        If Me.AutoRotateToolButton.Pushed = True Then Me.AutoRotateToolButton.Pushed = False
        ClearSelection()
        DisplayMode = "STICK"
        LoadMoleculeFromLines("ETHENE")
        Zoom = 1.0
        Magnification = 1.0
        FitSitesToView()
        RotationTrackBar.Value = 10
        MainPicture.Image = RenderMolecule()
    End Sub
    ''' <summary>
    ''' Same sequence as the methane handler, loading "PROPENE".
    ''' </summary>
    Private Sub OnPropeneClicked(ByVal sender As Object, ByVal e As System.EventArgs) Handles PropeneMenuItem.Click
        If Me.RotateTimer.Enabled = True Then Me.RotateTimer.Enabled = False
        If Me.AutoRotateToolButton.Pushed = True Then Me.AutoRotateToolButton.Pushed = False
        ClearSelection()
        DisplayMode = "STICK"
        LoadMoleculeFromLines("PROPENE")
        Zoom = 1.0
        Magnification = 1.0
        FitSitesToView()
        RotationTrackBar.Value = 10
        MainPicture.Image = RenderMolecule()
    End Sub
    ''' <summary>
    ''' Same sequence as the methane handler, loading "ETHYNE".
    ''' </summary>
    Private Sub OnEthyneClicked(ByVal sender As Object, ByVal e As System.EventArgs) Handles EthyneMenuItem.Click
        If Me.RotateTimer.Enabled = True Then Me.RotateTimer.Enabled = False
        If Me.AutoRotateToolButton.Pushed = True Then Me.AutoRotateToolButton.Pushed = False
        ClearSelection()
        DisplayMode = "STICK"
        LoadMoleculeFromLines("ETHYNE")
        Zoom = 1.0
        Magnification = 1.0
        FitSitesToView()
        RotationTrackBar.Value = 10
        MainPicture.Image = RenderMolecule()
    End Sub
    ''' <summary>
    ''' Same sequence as the methane handler, loading "PROPYNE".
    ''' </summary>
    Private Sub OnPropyneClicked(ByVal sender As Object, ByVal e As System.EventArgs) Handles PropyneMenuItem.Click
        If Me.RotateTimer.Enabled = True Then Me.RotateTimer.Enabled = False
        If Me.AutoRotateToolButton.Pushed = True Then Me.AutoRotateToolButton.Pushed = False
        ClearSelection()
        DisplayMode = "STICK"
        LoadMoleculeFromLines("PROPYNE")
        Zoom = 1.0
        Magnification = 1.0
        FitSitesToView()
        RotationTrackBar.Value = 10
        MainPicture.Image = RenderMolecule()
    End Sub
End Class
