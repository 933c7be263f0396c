## Project data: 101 building, 102 investor, 103 place, 104 street, 105 country, 106 parcel, 107-108 coordinates, 109 use, 110 floors.
#table 1 2 3
~b,bc=DCE6F0 Building|~b,bc=DCE6F0 {field:101:}
Investor|{field:102:}
Place|{field:103:}
Street|{field:104:}
Country|{field:105:}
Parcel no.|{field:106:}
Location X|{field:107:}
Location Y|{field:108:}
Building use|{field:109:}
Number of floors|{field:110:}
#end
