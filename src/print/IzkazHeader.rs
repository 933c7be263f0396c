## Chapter heading (portrait): 1 chapter title, 2 building.
~b,13,bc=DCE6F0 {field:1:}
~9,fc=606060 Building: {field:2:}
