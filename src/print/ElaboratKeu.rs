## Building indicators: table 101 general data (col 2 values), table 102 energy (absolute, per m², per m³); 101 title.
~b,11 {field:101:Energy indicators of the building}
#table 101 3 2
Conditioned floor area Au|~r 
Cooled floor area|~r 
Conditioned volume Ve|~r 
Mean annual outdoor temperature|~r 
Specific transmission heat loss coefficient H'T|~r 
Annual CO2 emissions|~r 
#end

#table 100 3 2 2 2
~b,bc=DCE6F0 Annual energy|~b,r,bc=DCE6F0 Building|~b,r,bc=DCE6F0 Per m² Au|~b,r,bc=DCE6F0 Per m³ Ve
#end
#table 102 3 2 2 2
Energy need for heating QNH|~r |~r |~r 
Energy need for cooling QNC|~r |~r |~r 
Delivered heat Qf|~r |~r |~r 
Delivered electricity Wf|~r |~r |~r 
Primary energy Qp|~r |~r |~r 
#end
