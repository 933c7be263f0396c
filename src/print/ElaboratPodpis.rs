## Signatures: 101 company, 102 designer, 103 prepared by, 104 report no., 906 place, 907 date.
~b,11 Report no. {field:104:}

#table 1 2 3
Company|{field:101:}
Designer|{field:102:}
Prepared by|{field:103:}
#end


Place and date: {field:906:} {field:907:}


#table 2 1 1
~c Designer|~c Prepared by
\n\n\n______________________|\n\n\n______________________
#end
