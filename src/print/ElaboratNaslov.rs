## Title page: 101 building, 102 report no., 103 company, 104 designer, 105 prepared by, 806 place, 807 date.




~b,c,20 REPORT ON THE ENERGY EFFICIENCY
~b,c,20 OF THE BUILDING


~b,c,16 {field:101:}

~c Report no. {field:102:}




#table 1 2 3
Company|{field:103:}
Designer|{field:104:}
Prepared by|{field:105:}
#end



~c {field:806:}, {field:807:}
