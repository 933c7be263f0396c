## Heat generators: table 101, rows 1-9, columns 3-6 one generator each.
~b,11 Heat generators
#table 101 3 1 2 2 2 2
~b,bc=DCE6F0 Type of generator|~b,bc=DCE6F0 |~b,bc=DCE6F0 |~b,bc=DCE6F0 |~b,bc=DCE6F0 |~b,bc=DCE6F0 
Supply system||||| 
Heat output|kWh/a|~r |~r |~r |~r 
Auxiliary energy|kWh/a|~r |~r |~r |~r 
Heat losses|kWh/a|~r |~r |~r |~r 
Recovered heat|kWh/a|~r |~r |~r |~r 
Energy input|kWh/a|~r |~r |~r |~r 
Electricity produced|kWh/a|~r |~r |~r |~r 
Energy carrier|||||
#end
