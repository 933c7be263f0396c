## Energy balance: table 101 (rows 4-6: col 3 heating, col 5 cooling, col 7 DHW), table 102 (rows 3-6 by use in cols 3-7).
~b,11 Energy balance of the building (kWh/a)
#table 101 3 0.9 1.5 0.9 1.5 0.9 1.5
~9,b,bc=DCE6F0 Building|~9,b,bc=DCE6F0 |~9,b,bc=DCE6F0 |~9,b,bc=DCE6F0 |~9,b,bc=DCE6F0 |~9,b,bc=DCE6F0 |~9,b,bc=DCE6F0 
~9,b Quantity|~9 |~9,b,r Heating|~9 |~9,b,r Cooling|~9 |~9,b,r Hot water
~9 |~9,b Symbol|~9,b,r kWh/a|~9,b Symbol|~9,b,r kWh/a|~9,b Symbol|~9,b,r kWh/a
~9 Utilised gains / losses|~9 ηQgn|~9,r |~9 Qgn|~9,r |~9 |~9,r 
~9 Heat transfer|~9 Qht|~9,r |~9 ηQht|~9,r |~9 |~9,r 
~9 Energy need|~9 QNH|~9,r |~9 QNC|~9,r |~9 QW|~9,r 
#end

#table 102 3 0.9 1.4 1.4 1.4 1.4 1.4
~9,b,bc=DCE6F0 Technical systems|~9,b,bc=DCE6F0 |~9,b,bc=DCE6F0 |~9,b,bc=DCE6F0 |~9,b,bc=DCE6F0 |~9,b,bc=DCE6F0 |~9,b,bc=DCE6F0 
~9,b Quantity|~9,b Symbol|~9,b,r Heating|~9,b,r Cooling|~9,b,r Hot water|~9,b,r Ventilation|~9,b,r Lighting
~9 Auxiliary electricity|~9 W|~9,r |~9,r |~9,r |~9,r |~9,r 
~9 System heat losses|~9 Ql|~9,r |~9,r |~9,r |~9,r |~9,r 
~9 Recovered heat losses|~9 Qr|~9,r |~9,r |~9,r |~9,r |~9,r 
~9 Delivered energy|~9 Qf|~9,r |~9,r |~9,r |~9,r |~9,r 
#end
