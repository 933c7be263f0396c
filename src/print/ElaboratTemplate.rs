## Report frame: one A4 section with the page header; the report is typed into the empty body.
#section 827 1169
#header
~8,r,fc=606060 {field:1:Energy performance of the building}
#body
