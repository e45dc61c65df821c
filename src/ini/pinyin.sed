# The pinyin table S_PinYin of ini.bil from Unihan_Readings (Debian's unicode-data): for each
# character with a kMandarin reading, its first reading without tone marks, in lower case.
1i\
Begin;
$a\
Commit;
/^U+\([0-9A-F]*\)\tkMandarin\t\([^ ]*\).*/!d
s//\1 \2/
s/ā\|á\|ǎ\|à/a/g
s/ē\|é\|ě\|è/e/g
s/ī\|í\|ǐ\|ì/i/g
s/ō\|ó\|ǒ\|ò/o/g
s/ū\|ú\|ǔ\|ù\|ǖ\|ǘ\|ǚ\|ǜ\|ü/u/g
s/ḿ/m/g
s/ń\|ň\|ǹ/n/g
s/\(.*\) \(.*\)/Insert Into S_PinYin Values (char(0x\1), '\L\2');/
