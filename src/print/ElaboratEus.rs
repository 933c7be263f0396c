## Monthly delivered energy: 101 title; table 101: header and one data row (name, unit, 12 months, total).
~b,11 {field:101:}
#table 101 4 1 1 1 1 1 1 1 1 1 1 1 1 1 1.3
~8,b,bc=DCE6F0 Quantity|~8,b,r,bc=DCE6F0 Unit|~8,b,r,bc=DCE6F0 Jan|~8,b,r,bc=DCE6F0 Feb|~8,b,r,bc=DCE6F0 Mar|~8,b,r,bc=DCE6F0 Apr|~8,b,r,bc=DCE6F0 Maj|~8,b,r,bc=DCE6F0 Jun|~8,b,r,bc=DCE6F0 Jul|~8,b,r,bc=DCE6F0 Avg|~8,b,r,bc=DCE6F0 Sep|~8,b,r,bc=DCE6F0 Okt|~8,b,r,bc=DCE6F0 Nov|~8,b,r,bc=DCE6F0 Dec|~8,b,r,bc=DCE6F0 Total
~8 |~8,r |~8,r |~8,r |~8,r |~8,r |~8,r |~8,r |~8,r |~8,r |~8,r |~8,r |~8,r |~8,r |~8,r 
#end
