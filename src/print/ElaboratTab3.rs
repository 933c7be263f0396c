## Energy carriers: tables 101 (primary energy) and 102 (CO2), rows 3-6, carriers from column 3, then electricity and total; fields 101-120 the annual summary.
~b,11 Energy use of the building (kWh/a)
#table 100 3 1
Energy need for heating QNH|~r {field:101:}
Energy need for domestic hot water QW|~r {field:102:}
Energy need for cooling QNC|~r {field:103:}
Heat losses of the heating and hot water systems|~r {field:104:}
Heat losses of the cooling system|~r {field:105:}
Auxiliary electricity for heating, cooling and hot water|~r {field:106:}
Electricity for humidification|~r {field:107:}
Electricity for dehumidification|~r {field:108:}
Electricity for lighting Wl|~r {field:109:}
Electricity for ventilation Wv|~r {field:110:}
~b Delivered electricity Wf|~b,r {field:111:}
Delivered energy by carrier|~r {field:112:}
~b Primary energy Qp|~b,r {field:113:}
~b CO2 emissions (kg/a)|~b,r {field:114:}
Exported electricity from renewable sources|~r {field:115:}
Exported heat|~r {field:116:}
Primary energy of the exported energy|~r {field:117:}
CO2 emissions of the exported energy (kg/a)|~r {field:118:}
Electricity from renewable sources used in the building|~r {field:119:}
Heat from renewable sources QRES|~r {field:120:}
#end

~b Primary energy
#table 101 2.5 1.3 1.4 1.4 1.4 1.4 1.4 1.4
~9,b,bc=DCE6F0 Energy carriers|~9,b,bc=DCE6F0 |~9,b,bc=DCE6F0 |~9,b,bc=DCE6F0 |~9,b,bc=DCE6F0 |~9,b,bc=DCE6F0 |~9,b,bc=DCE6F0 |~9,b,bc=DCE6F0 
~9,b Quantity|~9,b Unit|~9 |~9 |~9 |~9 |~9 |~9 
~9 Energy carrier|~9 -|~9 |~9 |~9 |~9 |~9 |~9 
~9 Delivered energy|~9 kWh/a|~9,r |~9,r |~9,r |~9,r |~9,r |~9,r 
~9 Conversion factor fp|~9 -|~9,r |~9,r |~9,r |~9,r |~9,r |~9,r 
~9 Primary energy|~9 kWh/a|~9,r |~9,r |~9,r |~9,r |~9,r |~9,r 
#end

~b CO2 emissions
#table 102 2.5 1.3 1.4 1.4 1.4 1.4 1.4 1.4
~9,b,bc=DCE6F0 Energy carriers|~9,b,bc=DCE6F0 |~9,b,bc=DCE6F0 |~9,b,bc=DCE6F0 |~9,b,bc=DCE6F0 |~9,b,bc=DCE6F0 |~9,b,bc=DCE6F0 |~9,b,bc=DCE6F0 
~9,b Quantity|~9,b Unit|~9 |~9 |~9 |~9 |~9 |~9 
~9 Energy carrier|~9 -|~9 |~9 |~9 |~9 |~9 |~9 
~9 Primary energy|~9 kWh/a|~9,r |~9,r |~9,r |~9,r |~9,r |~9,r 
~9 CO2 factor|~9 kg/kWh|~9,r |~9,r |~9,r |~9,r |~9,r |~9,r 
~9 CO2 emissions|~9 kg/a|~9,r |~9,r |~9,r |~9,r |~9,r |~9,r 
#end
