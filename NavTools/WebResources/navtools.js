// Map page of WebViewForm. The form calls the global functions below with degrees and reads the
// JSON text this page posts: { MsgType, Data, Lat, Lon }.
'use strict';

const dotNET = chrome.webview.hostObjects.sync.dotNET;
const rad = Math.PI / 180;

/** Text of the program's resources, see InteropMessage.GetResourceText. */
function text(name) {
    return dotNET.GetResourceText(name).Data;
}

function post(msgType, data, lat, lon) {
    chrome.webview.postMessage(JSON.stringify({ MsgType: msgType, Data: data, Lat: lat, Lon: lon }));
}

/** "lon,lat,lon,lat,..." as PositionExtension.TryParse reads it: no blanks, no exponent. */
function lineString(latLngs) {
    return latLngs.map(p => p.wrap()).map(p => p.lng.toFixed(6) + ',' + p.lat.toFixed(6)).join(',');
}

const map = L.map('map', { zoomControl: false, attributionControl: false }).setView([0, 0], 5);
L.control.zoom({ position: 'topright', zoomInTitle: text('zoomIn'), zoomOutTitle: text('zoomOut') }).addTo(map);
// Links with "www" are opened by the form in the default browser.
L.control.attribution({ position: 'bottomleft', prefix: 'Leaflet' }).addTo(map);
L.tileLayer('https://tile.openstreetmap.org/{z}/{x}/{y}.png', {
    maxZoom: 19, attribution: '<a href="https://www.openstreetmap.org/copyright">' + text('attribution') + '</a>'
}).addTo(map);
L.tileLayer('https://tiles.openseamap.org/seamark/{z}/{x}/{y}.png', {
    maxZoom: 18, attribution: '<a href="https://www.openseamap.org">OpenSeaMap</a>'
}).addTo(map);

window.addEventListener('error', e => post('DebugInfo', e.message));

// Every drawn feature in drawing order. Each has a name, the list index the form gave it, and
// isCircle for the circles.
let features = [];
let fieldsVisible = false;
let modifying = false;
let route = null;

const markerButton = document.getElementById('marker');
const routeButton = document.getElementById('route');
const modifyButton = document.getElementById('modify');
markerButton.textContent = text('SetMarker');
routeButton.textContent = text('CreateRoute');
modifyButton.textContent = text('ModifyRoute');

markerButton.onclick = () => {
    fieldsVisible = !fieldsVisible;
    post('SetInputFieldsVisibility', String(fieldsVisible));
};

// A route is drawn by clicks on the map and ends with a double click or the button.
routeButton.onclick = () => route ? endRoute() : startRoute();
modifyButton.onclick = () => setModifying(!modifying);

function startRoute() {
    setModifying(false);
    route = L.polyline([], { dashArray: '6 6' }).addTo(map);
    map.doubleClickZoom.disable();
    routeButton.classList.add('on');
}

function endRoute() {
    const latLngs = route.getLatLngs();
    route.remove();
    route = null;
    map.doubleClickZoom.enable();
    routeButton.classList.remove('on');
    if (latLngs.length > 1) post('Route', lineString(latLngs));
}

map.on('click', e => {
    if (!route) return;
    route.addLatLng(e.latlng);
    const latLngs = route.getLatLngs();
    if (latLngs.length > 1) {
        const nm = Number(dotNET.GetLineStringLength(lineString(latLngs)).Data);
        label(route, nm.toFixed(1) + ' ' + text('nm'));
    }
});
map.on('dblclick', () => { if (route) endRoute(); });

// A right click copies the position to the program's clipboard.
map.on('contextmenu', e => {
    const p = e.latlng.wrap();
    post('RightClick', undefined, p.lat, p.lng);
    L.popup().setLatLng(e.latlng).setContent(text('RightClick')).openOn(map);
});

document.getElementById('grip').onmousedown = () => post('ResizeParent');

// While modifying, points and markers can be dragged ("MOV"), deleted by a right click ("DEL"),
// and a click on a leg inserts a point ("ADD").
function setModifying(on) {
    modifying = on;
    modifyButton.classList.toggle('on', on);
    for (const f of features) {
        if (f.dragging) on ? f.dragging.enable() : f.dragging.disable();
    }
}

function modify(mode, index, latLng) {
    const p = latLng.wrap();
    post('Modify', [mode, index, p.lng.toFixed(6), p.lat.toFixed(6)].join(','));
}

function label(layer, name) {
    layer.unbindTooltip();
    if (name) layer.bindTooltip(name, { permanent: true, className: 'label' });
}

function add(layer, name, index) {
    layer.name = name;
    layer.index = index;
    label(layer, name);
    features.push(layer.addTo(map));
    if (layer instanceof L.Marker) {
        if (modifying) layer.dragging.enable();
        layer.on('dragend', () => modify('MOV', layer.index, layer.getLatLng()));
        layer.on('contextmenu', () => {
            if (!modifying) return;
            modify('DEL', layer.index, layer.getLatLng());
            removeWhere(f => f === layer);
            for (const f of features) if (f.index > layer.index) f.index--;
        });
    } else if (layer instanceof L.Polyline) {
        layer.on('click', e => { if (modifying) modify('ADD', layer.index, e.latlng); });
    }
    return layer;
}

function removeWhere(test) {
    for (const f of features.filter(test)) f.remove();
    features = features.filter(f => !test(f));
}

function point(lat, lon, name, stroke, fill, index, shape) {
    const marker = add(L.marker([lat, lon], { icon: L.divIcon({ className: 'pt ' + shape, iconSize: [12, 12] }) }), name, index);
    marker.getElement().style.borderColor = stroke || 'darkslategray';
    marker.getElement().style.background = fill || 'transparent';
}

// Functions called by WebViewForm.

function addIconAt(lat, lon, name, index) {
    add(L.marker([lat, lon], { icon: new L.Icon.Default({ className: 'red' }) }), name, index);
}

function addBlueIconAt(lat, lon, name, index) {
    add(L.marker([lat, lon]), name, index);
}

function addPointAt(lat, lon, name, stroke, fill, index) {
    point(lat, lon, name, stroke, fill, index, '');
}

function addAstroFixAt(lat, lon, name, stroke, fill) {
    point(lat, lon, name, stroke, fill, undefined, 'fix');
}

function addDRPositionAt(lat, lon, name, stroke, fill) {
    point(lat, lon, name, stroke, fill, undefined, 'dr');
}

function addLineAt(lat1, lon1, lat2, lon2, name, isDotted, isDashed, index) {
    const dashArray = isDotted ? '2 6' : isDashed ? '10 6' : null;
    add(L.polyline([[lat1, lon1], [lat2, lon2]], { color: 'darkslategray', weight: 2, dashArray }), name, index);
}

/** Radius in metres. */
function addCircleAt(lat, lon, radius) {
    add(L.circle([lat, lon], { radius, color: 'darkslategray', weight: 2, fill: false })).isCircle = true;
}

/** Circle of equal altitude around the ground point, radius in degrees, as it lies on the chart. */
function addMercatorCircleAt(lat, lon, radius, name, color, isCircle) {
    const phi = lat * rad, delta = radius * rad, latLngs = [];
    let prev = null;
    for (let b = 0; b <= 360; b += 2) {
        const theta = b * rad;
        const phi2 = Math.asin(Math.sin(phi) * Math.cos(delta) + Math.cos(phi) * Math.sin(delta) * Math.cos(theta));
        let lon2 = lon + Math.atan2(Math.sin(theta) * Math.sin(delta) * Math.cos(phi), Math.cos(delta) - Math.sin(phi) * Math.sin(phi2)) / rad;
        // Longitudes run on without jumps, so a circle round a pole is drawn as one line.
        lon2 -= 360 * Math.round((lon2 - (prev ?? lon2)) / 360);
        latLngs.push([phi2 / rad, lon2]);
        prev = lon2;
    }
    add(L.polyline(latLngs, { color, weight: 2 }), name).isCircle = isCircle;
}

function setCenterAt(lat, lon) {
    map.setView([lat, lon]);
}

function setZoom(zoom) {
    map.setZoom(zoom);
}

function setCenterAndZoom(lat, lon, zoom) {
    map.setView([lat, lon], zoom);
}

/** Longitudes may run past 180 across the antimeridian. */
function fitToExtent(minLat, minLon, maxLat, maxLon) {
    map.fitBounds([[minLat, minLon], [maxLat, maxLon]], { padding: [40, 40], maxZoom: 14 });
}

function removeFeatureByName(name) {
    removeWhere(f => f.name === name);
}

function renameFeatureByName(oldName, newName) {
    for (const f of features.filter(f => f.name === oldName)) {
        f.name = newName;
        label(f, newName);
    }
}

function removeLastFeature() {
    const f = features.pop();
    if (f) f.remove();
}

/** Leaflet draws every feature once at the longitude given, so wrapX needs nothing here. */
function clearAllFeatures(wrapX) {
    removeWhere(() => true);
}

function clearAllCircleFeatures() {
    removeWhere(f => f.isCircle);
}

function changeRouteModificationPermission(isPermitted) {
    modifyButton.hidden = !isPermitted;
    if (!isPermitted) setModifying(false);
}

function addSizeGrip() {
    document.getElementById('grip').hidden = false;
}

function removeSizeGrip() {
    document.getElementById('grip').hidden = true;
}
