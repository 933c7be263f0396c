## One heated zone: 1011 name, 1012 use; table 100 (row 19 col 2: n50, cleared for natural ventilation).
~b,11 Zone: {field:1011:} ({field:1012:})
#table 100 1 1
~9,b,bc=DCE6F0 Zone data|~9,b,bc=DCE6F0 
~9 Gross volume Ve (m³)|~9 {field:102:}
~9 Net volume Vn (m³)|~9 {field:103:}
~9 Net floor area Au (m²)|~9 {field:104:}
~9 Shape factor f0 (1/m)|~9 {field:105:}
~9 Window ratio z (-)|~9 {field:106:}
~9 Mean annual outdoor temperature (°C)|~9 {field:107:}
~9 Design outdoor temperature (°C)|~9 {field:108:}
~9 Heating degree days (Kday)|~9 {field:109:}
~9 Cooling degree days (Kday)|~9 {field:110:}
~9 Intermittent operation|~9 {field:111:}
~9 Internal temperature, heating (°C)|~9 {field:112:}
~9 Internal temperature, cooling (°C)|~9 {field:113:}
~9 Temperature setback (°C)|~9 {field:114:}
~9 Internal gains, heating (W/m²)|~9 {field:115:}
~9 Internal gains, cooling (W/m²)|~9 {field:116:}
~9 Relative humidity (%)|~9 {field:118:}
~9 Ventilation|~9 {field:119:}
~9 Air tightness n50 (1/h)|~9 {field:124:}
~9 Air change rate, heating (1/h)|~9 {field:120:}
~9 Air change rate, cooling (1/h)|~9 {field:121:}
~9 Air flow, heating (m³/h)|~9 {field:122:}
~9 Air flow, cooling (m³/h)|~9 {field:123:}
~9 Heat recovery efficiency (%)|~9 {field:127:}
~9 Position of the building|~9 {field:125:}
~9 Exposure to wind|~9 {field:126:}
~9 Type of construction|~9 {field:117:}
~9 Heat capacity Cm (J/K)|~9 {field:128:}
#end
