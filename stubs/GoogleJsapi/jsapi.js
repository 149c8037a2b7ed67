// Stand-in for the Google Charts loader script (jsapi) that 006's Default.aspx loads: google.load,
// google.setOnLoadCallback and google.visualization's DataTable and Gauge, which draws each row's
// value as a dial with its red/yellow/green bands on a canvas. Copied to 006's Scripts/jsapi.js at build.
var google = (function () {
    var waiting = [], loaded = false;
    window.addEventListener('load', function () { loaded = true; waiting.forEach(function (f) { f(); }); });

    function DataTable() { this.rows = []; }
    DataTable.prototype.addColumn = function () { };
    DataTable.prototype.addRows = function (n) { for (var i = 0; i < n; i++) this.rows.push([]); };
    DataTable.prototype.setValue = function (row, col, value) { this.rows[row][col] = value; };

    function Gauge(element) { this.element = element; }
    Gauge.prototype.draw = function (data, o) {
        this.element.innerHTML = '';
        var size = Math.min(o.height || 200, 200), max = o.max || 100;
        data.rows.filter(function (r) { return typeof r[1] === 'number'; }).forEach(function (r) {
            var canvas = document.createElement('canvas'), g = canvas.getContext('2d'), c = size / 2, rad = c * 0.9;
            canvas.width = canvas.height = size;
            canvas.setAttribute('data-value', r[1]);
            var angle = function (v) { return Math.PI * 0.75 + Math.PI * 1.5 * Math.max(0, Math.min(v, max)) / max; };
            var band = function (from, to, color) {
                if (from == null || to == null) return;
                g.beginPath(); g.arc(c, c, rad * 0.85, angle(from), angle(to)); g.lineWidth = rad * 0.15; g.strokeStyle = color; g.stroke();
            };
            g.beginPath(); g.arc(c, c, rad, 0, 2 * Math.PI); g.fillStyle = '#f4f4f4'; g.fill(); g.strokeStyle = '#999'; g.lineWidth = 1; g.stroke();
            band(o.redFrom, o.redTo, '#dc3912'); band(o.yellowFrom, o.yellowTo, '#ff9900'); band(o.greenFrom, o.greenTo, '#109618');
            g.beginPath(); g.moveTo(c, c); g.lineTo(c + Math.cos(angle(r[1])) * rad * 0.8, c + Math.sin(angle(r[1])) * rad * 0.8);
            g.strokeStyle = '#c63310'; g.lineWidth = 3; g.stroke();
            g.fillStyle = '#333'; g.textAlign = 'center'; g.font = (size / 10) + 'px sans-serif';
            g.fillText(r[0], c, c - rad * 0.3); g.fillText(r[1], c, c + rad * 0.6);
            this.element.appendChild(canvas);
        }, this);
    };

    return {
        load: function () { },
        setOnLoadCallback: function (f) { if (loaded) f(); else waiting.push(f); },
        visualization: { DataTable: DataTable, Gauge: Gauge }
    };
})();
