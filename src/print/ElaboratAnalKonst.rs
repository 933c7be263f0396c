## Constructions of one zone: 101 zone, 102 use; table 101 envelope, 102 interior constructions, 103 thermal bridges.
~b,11 Zone: {field:101:} ({field:102:})
~b Building envelope
#table 101 4 3 1.2 1 1 1 1 1 1 1 1.5
~8,b,bc=DCE6F0 Construction|~8,b,bc=DCE6F0 Type|~8,b,bc=DCE6F0 Orientation|~8,b,r,bc=DCE6F0 Tilt (°)|~8,b,r,bc=DCE6F0 A (m²)|~8,b,r,bc=DCE6F0 U (W/m²K)|~8,b,r,bc=DCE6F0 Umax (W/m²K)|~8,b,r,bc=DCE6F0 b (-)|~8,b,r,bc=DCE6F0 Share (%)|~8,b,r,bc=DCE6F0 H (W/K)|~8,b,bc=DCE6F0 Complies
~8 |~8 |~8 |~8,r |~8,r |~8,r |~8,r |~8,r |~8,r |~8,r |~8 
#end

~b Interior constructions
#table 102 4 3 1 1 1
~8,b,bc=DCE6F0 Construction|~8,b,bc=DCE6F0 Adjacent zone|~8,b,r,bc=DCE6F0 A (m²)|~8,b,r,bc=DCE6F0 U (W/m²K)|~8,b,r,bc=DCE6F0 Umax (W/m²K)
~8 |~8 |~8,r |~8,r |~8,r 
#end

~b Thermal bridges
#table 103 4 1 1 1
~8,b,bc=DCE6F0 Thermal bridge|~8,b,r,bc=DCE6F0 Length (m)|~8,b,r,bc=DCE6F0 ψ (W/mK)|~8,b,r,bc=DCE6F0 Ht (W/K)
~8 |~8,r |~8,r |~8,r 
#end
