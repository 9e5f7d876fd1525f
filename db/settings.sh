#!/usr/bin/env bash
# Points the per-user VB settings (GetSetting/SaveSetting "Lantelix EDV - Dienstleistungen", "ALTATEC") at this
# machine: MariaDB on 127.0.0.1 and the run folder run/ inside the checkout. Under Mono they live in this XML file.
# Values already set (by a program or a test) are kept; only the connection values are always rewritten.
run=${ALTATEC_RUN:-$(cd "$(dirname "$0")/.." && pwd)/run}
mkdir -p "$run"
dir="$HOME/.mono/registry/CurrentUser/software/vb and vba program settings/lantelix edv - dienstleistungen/altatec"
mkdir -p "$dir"
python3 - "$dir/values.xml" "$run" <<'PY'
import os, sys, xml.etree.ElementTree as ET
path, run = sys.argv[1], sys.argv[2]
root = ET.parse(path).getroot() if os.path.exists(path) else ET.Element("values")
fixed = {"ODBCSERVER": "127.0.0.1", "ODBCPORT": "3306", "ODBCDBName": "ALTATEC", "ODBCUser": "altatec",
         "ODBCKennwort": ""}
defaults = {"Pfad_WAV": run + "/", "Pfad_Programm": run + "/", "Pfad_Report": run + "/reports/", "Pfad_Vorlagen": run + "/vorlagen/", "USERNAME_momentan": "admin", "Username": "admin"}
have = {v.get("name"): v for v in root.findall("value")}
for name, value in list(fixed.items()) + [(k, v) for k, v in defaults.items() if k not in have]:
    node = have.get(name)
    if node is None:
        node = ET.SubElement(root, "value", name=name)
    node.set("type", "string")
    node.text = value
ET.ElementTree(root).write(path)
PY

# The outside servers the code names by a fixed address are system variables (s_variablen): where one is not set
# yet, it points at this machine, so no run calls the named address.
for name in klicktel_server datensicherung_smtp_server cekom_ftp_server RALMELIN_TP_CSV_ADR_IMPORT_FTPServer; do
  mysql -h 127.0.0.1 -u altatec ALTATEC -e "SET @n = '$name', @v = '127.0.0.1';
    PREPARE s FROM 'INSERT INTO s_variablen (Name, Wert, StandardWert, ComputerKonf, Computername)
      SELECT ?, ?, ?, 0, '''' FROM DUAL WHERE NOT EXISTS (SELECT 1 FROM s_variablen WHERE Name = ? AND ComputerKonf = 0 AND Computername = '''')';
    EXECUTE s USING @n, @v, @v, @n;"
done
