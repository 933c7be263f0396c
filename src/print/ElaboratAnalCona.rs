## Monthly balance of one zone for one season: 101 zone, 102 use, 103 season, 104 title, 105 NH/NC; table 101 rows 2-7 = analysis rows 0-5, columns 2-14 = months and year.
~b,11 {field:104:} – zone {field:101:} ({field:102:})
Season: {field:103:}
#table 101 4 1 1 1 1 1 1 1 1 1 1 1 1 1.3
~8,b,bc=DCE6F0 kWh|~8,b,r,bc=DCE6F0 Jan|~8,b,r,bc=DCE6F0 Feb|~8,b,r,bc=DCE6F0 Mar|~8,b,r,bc=DCE6F0 Apr|~8,b,r,bc=DCE6F0 Maj|~8,b,r,bc=DCE6F0 Jun|~8,b,r,bc=DCE6F0 Jul|~8,b,r,bc=DCE6F0 Avg|~8,b,r,bc=DCE6F0 Sep|~8,b,r,bc=DCE6F0 Okt|~8,b,r,bc=DCE6F0 Nov|~8,b,r,bc=DCE6F0 Dec|~8,b,r,bc=DCE6F0 Year
~8 Transmission heat transfer Qtr|~8,r |~8,r |~8,r |~8,r |~8,r |~8,r |~8,r |~8,r |~8,r |~8,r |~8,r |~8,r |~8,r 
~8 Ventilation heat transfer Qve|~8,r |~8,r |~8,r |~8,r |~8,r |~8,r |~8,r |~8,r |~8,r |~8,r |~8,r |~8,r |~8,r 
~8 Internal heat gains Qint|~8,r |~8,r |~8,r |~8,r |~8,r |~8,r |~8,r |~8,r |~8,r |~8,r |~8,r |~8,r |~8,r 
~8 Solar heat gains Qsol|~8,r |~8,r |~8,r |~8,r |~8,r |~8,r |~8,r |~8,r |~8,r |~8,r |~8,r |~8,r |~8,r 
~8 Utilisation factor η (-)|~8,r |~8,r |~8,r |~8,r |~8,r |~8,r |~8,r |~8,r |~8,r |~8,r |~8,r |~8,r |~8,r 
~8,b Energy need Q{field:105:}|~8,r |~8,r |~8,r |~8,r |~8,r |~8,r |~8,r |~8,r |~8,r |~8,r |~8,r |~8,r |~8,r 
#end
