## Building analysis sheet (landscape): header field 1 building; body fields 2-8; table 102: row 1 is the template row.
#section 1169 827
#header
~b,12 BUILDING ANALYSIS
~9,fc=606060 Building: {field:1:}
#body
#table 1 3 2
Conditioned floor area Au|{field:2:}
Conditioned volume Ve|{field:3:}
Area of the envelope A|{field:4:}
Shape factor f0|{field:5:}
Window ratio z|{field:6:}
Building use|{field:7:}
Mean U of the envelope|{field:8:}
#end

#table 101 3 2 2 2
~b,bc=DCE6F0 Quantity|~b,r,bc=DCE6F0 Building|~b,r,bc=DCE6F0 Per m² Au|~b,r,bc=DCE6F0 Per m³ Ve
#end
#table 102 3 2 2 2
|~r |~r |~r 
#end
