## One construction: 101 zone, 102 name, 103 U, 105 type; table 100: header and one data row (layer, d, lambda, rho).
~b,11 {field:102:}
Type: {field:105:}     Zone: {field:101:}
#table 100 5 2 2 2
~b,bc=DCE6F0 Layer|~b,r,bc=DCE6F0 d (cm)|~b,r,bc=DCE6F0 λ (W/mK)|~b,r,bc=DCE6F0 ρ (kg/m³)
|~r |~r |~r 
#end
~b U = {field:103:} W/m²K
